Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmMsgQueue
	Inherits System.Windows.Forms.Form
	
	Private Shared m_vb6FormDefInstance As frmMsgQueue
	Private Shared m_InitializingDefInstance As Boolean

	'------------------------------------------------------------------------------*
	Private Const mcMODULE_NAME As String = "frmMsgQueue"
Private WithEvents CQueue As MsgQ.clsMsgQueue
	
	Private m_szWorkQueueGUID As String
	Private m_szCurrentMsgGUID As String
	Private m_szLastSentMsgGUID As String
	Private m_szDetailsGUID As String
	
	Private DiagRefreshTimer As Object
	Private HeartbeatTimer As Object
	Private TimeoutTimer As Object
	Private WorkerTimer As Object
	
	Private m_bUnload As Boolean
    Private m_bError As Boolean
    Private m_bTimeoutInProgress As Boolean
	Private m_bReceiveInProgress As Boolean

    Public NewEventPkt As Integer
    Public IgnoreNewEvents As Boolean

    '------------------------------------------------------------------------------*
    Public szGUID As String
    Friend WithEvents Socket As AxDartSock.AxUdp
    Public Sub New()
        MyBase.New()


        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Form_Initialize_Renamed()
        Socket = DartSockWrapper.GetUdpComm()
    End Sub

#Region "Upgrade Support "
    Public Shared Property DefInstance() As frmMsgQueue
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMsgQueue()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMsgQueue)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

	'------------------------------------------------------------------------------*
	Private Sub CQueue_DiagRefresh() Handles CQueue.DiagRefresh
        On Error GoTo ErrFailed

        If Not m_bUnload Then

            '-- Is it time to refresh
            If (gLastDiagUpdate = 0) Or ((Now.Ticks / TimeSpan.TicksPerSecond - gLastDiagUpdate) > (gDiagRefreshInterval / 1000)) Then

                '-- Is Diag Form loaded
                If Not FDiag Is Nothing Then

                    '-- Is it enabled
                    If FDiag.chkAutoRefresh.CheckState Then
                        gAuto = True
                        FDiag.GetCurrentInfo(False)
                        gAuto = False
                    End If

                End If

            End If

        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CQueue_DiagRefresh()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub CQueue_Heartbeat() Handles CQueue.Heartbeat
        On Error GoTo ErrFailed

        If Not m_bUnload Then
            SMReqPanelStatus(Me, 10, False)
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CQueue_Heartbeat()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub CQueue_InactiveSession() Handles CQueue.InactiveSession
        On Error GoTo ErrFailed

        If Not m_bUnload Then
            tmrInactivity.Enabled = True
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CQueue_InactiveSession()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub CQueue_SendData() Handles CQueue.SendData
        On Error GoTo ErrFailed

        Dim PQMsg As clsMessage

        If Not m_bUnload Then

            RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)
            RefreshQueue(m_szCurrentMsgGUID, lstCurrentMsg)

            PQMsg = CurrentMessage
            If Not PQMsg Is Nothing Then
                If PQMsg.Name <> "Wait Command" Then
                    If Not gCommControl Is Nothing Then
                        gCommControl.SendData(PQMsg)
                    End If
                Else
                    TimeoutEnabled(True)
                End If
            End If

        End If

ExitProc:
        On Error Resume Next
        PQMsg = Nothing
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CQueue_SendData()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub CQueue_Timeout() Handles CQueue.Timeout
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bReceiveInProgress Then
            m_bTimeoutInProgress = True
            tmrTimeout.Enabled = True
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CQueue_Timeout()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub tmrInactivity_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrInactivity.Tick
        On Error GoTo ErrFailed

        Dim bConnectionTermination As Boolean
        Dim bConnectionError As Boolean
        Dim iRet As Short

        tmrInactivity.Enabled = False

        If Not m_bUnload Then
            FInactivity = New frmInactivityDisconnect
            FInactivity.Display(iRet)

            InactivityComplete()

            If iRet = 3 Then
                DSCommEvent(NET_RPSTLB.IDSComm.eEventCodes.RemoteDisconnect, 0, "-1")
            End If

            Select Case iRet

                Case 3    '-- Disconnect Panel
                    bConnectionTermination = True

                Case 7    '-- Force Timeout
                    Err.Raise(vbObjectError + 5036)

                Case 6    '-- Ignore Panel

            End Select
        End If

ExitProc:
        On Error Resume Next

        If bConnectionError Or bConnectionTermination Then
            Call Disconnect(0, 48, 5)
        End If

        Exit Sub

ErrFailed:
        lErrNumber = Err.Number
        bConnectionError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "tmrInactivity_Timer()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub tmrWarning_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrWarning.Tick
        On Error GoTo ErrFailed

        Dim Test As Boolean
        Dim LconnectionError As Boolean

        tmrWarning.Enabled = False
        If Not m_bUnload Then

            FWarning = New frmPanelEventWarning

            PanelEventWarning = True

            FWarning.Display()

            PanelEventWarning = False

            '-- take action based on user choice
            Select Case FWarning.gUsersChoiceRet

                Case 1    '-- disconnect

                    Test = True

                Case 2    '-- ignore new events

                    IgnoreNewEvents = True

                    Call ResetEventAlert(1, FQueue, 5, False)


                Case 5    '-- current code
                    Call ResetEventAlert(0, FQueue, 5, False)

            End Select

            If gPanelUpdate = True Then
                DSCommEvent(NET_RPSTLB.IDSComm.eEventCodes.PanelUpdate, gRPSInstalledPath & "\tempdat.000", "-1")
                gPanelUpdate = False
            End If

        End If

ExitProc:
        On Error Resume Next
        FWarning = Nothing
        If LconnectionError Or Test Then
            Call Disconnect(0, 48, 5)
        End If

        Exit Sub

ErrFailed:
        lErrNumber = Err.Number
        LconnectionError = True
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "tmrWarning_Timer()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub tmrTimeout_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTimeout.Tick
        On Error GoTo ErrFailed

        Dim PQMsg As clsMessage
        Dim LconnectionError As Boolean
        Dim PCMsg As clsPanelMsg
        Dim icMsgs As Object
        Dim szMsg As String
        Dim number_of_bytes As Byte
        Dim LPC_data() As Byte
        Dim base_address As Short
        Dim scale As Byte
        Dim pPCMsg As clsMessage
        Dim vb6ByteTmp() As Byte
        Dim vb6ByteTmp1() As Byte
        Dim ptr As Short
        Dim crc_value As Integer
        Dim lsb, msb As Byte

        tmrTimeout.Enabled = False
        If Not m_bUnload And Not m_bReceiveInProgress Then

            PQMsg = CurrentMessage
            If Not PQMsg Is Nothing Then

                If (PQMsg.Name = "Get Challenge") Or (PQMsg.Name = "Wait Command") Or (PQMsg.Name = "Test Comm Path Integrity") Then

                    '-- Interpret lack of response from a channel-disallowed session as
                    '-- a reponse of 'failed' to the proper message.
                    Call StringToByte("TIMEOUT", vb6ByteTmp)

                    PQMsg.Data = VB6.CopyArray(vb6ByteTmp)

                    icMsgs = GetGUIDObject(PQMsg.OwnerGUID)
                    If Not icMsgs Is Nothing Then
                        icMsgs.ResponseReceived(PQMsg)
                    End If
                    Call ReceiveComplete()

                Else
                    PCMsg = GetGUIDObject(PQMsg.ClientGUID)
                    PCMsg.RetryCount = PCMsg.RetryCount + 1

                    If PCMsg.RetryCount <= PCMsg.RetryMax Then

                        If Not gCommControl Is Nothing Then
                            If gCommControl.AbortPending = False Then

                                DebugPrint("Retry " & PCMsg.RetryCount)

                                If gCommControl.Name = GetMultiString(1356) Then

                                    pPCMsg = PQMsg

                                    pPCMsg.Data = PCMsg.OutputData

                                    'Instead of just copying the data itself, a retry
                                    'should have a new transaction ID and a new CRC.

                                    ReDim vb6ByteTmp1(UBound(pPCMsg.Data))
                                    vb6ByteTmp1 = pPCMsg.Data
                                    'Need to increment the transactionID.
                                    gTransactionID = gTransactionID + 1

                                    'put the tranID in...
                                    vb6ByteTmp1(13) = gTransactionID

                                    'Need to recalculate the chek-sum -
                                    vb6ByteTmp1(18) = HashAlgo(PCMsg.OutputData(2), gTransactionID, 1)
                                    vb6ByteTmp1(19) = HashAlgo(PCMsg.OutputData(2), gTransactionID, 2)

                                    'Now we need to deal with the CRC.
                                    'Encrypt the front part of the message.
                                    'we need the base_address:
                                    base_address = Val("&H" & VB.Right(gPassCode, 2))

                                    scale = (gTransactionID + base_address) And &HFF

                                    'UBound returns the index of the array - need to get the #:
                                    number_of_bytes = UBound(pPCMsg.Data) + 1
                                    ReDim LPC_data(number_of_bytes - 3)

                                    For ptr = 14 To UBound(LPC_data)

                                        vb6ByteTmp1(ptr) = vb6ByteTmp1(ptr) Xor scale

                                    Next ptr

                                    'HERE WE NEED to save the message...
                                    pPCMsg.Data = vb6ByteTmp1

                                    For ptr = 0 To UBound(LPC_data)
                                        LPC_data(ptr) = pPCMsg.Data(ptr)
                                    Next ptr

                                    crc_value = Calc_crc16(LPC_data)

                                    'BREAK THE CRC UP INTO TWO BYTES
                                    msb = HiByte(crc_value)
                                    lsb = LoByte(crc_value)

                                    vb6ByteTmp1(number_of_bytes - 2) = msb
                                    vb6ByteTmp1(number_of_bytes - 1) = lsb

                                    pPCMsg.Data = vb6ByteTmp1

                                    gCommControl.SendData(pPCMsg)
                                    PQMsg.Data = pPCMsg.Data

                                Else
                                    gCommControl.SendData(PQMsg)

                                End If
                            End If
                        End If
                    Else

                        szMsg = GetMultiString(280)
                        szMsg = ReplaceVariable(szMsg, "MAX", PCMsg.RetryMax)
                        Call AddLogEntry(szMsg)

                        Err.Raise(vbObjectError + 5025)

                    End If

                End If

            End If
        End If

ExitProc:
        On Error Resume Next
        PQMsg = Nothing
        PCMsg = Nothing
        icMsgs = Nothing
        If LconnectionError Then
            Call Disconnect(0, 48, 5)
        End If
        m_bTimeoutInProgress = False
        Exit Sub

ErrFailed:
        lErrNumber = Err.Number
        LconnectionError = True
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "tmrTimeout_Timer()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)
        RefreshQueue(m_szCurrentMsgGUID, lstCurrentMsg)
        RefreshQueue(m_szLastSentMsgGUID, lstLastSentMsg)

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        Call ShowDetails()
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub ShowDetails()
        On Error Resume Next

        Dim FMsgDetail As frmMsgDetail

        If m_szDetailsGUID <> vbNullString Then
            FMsgDetail = New frmMsgDetail
            Call FMsgDetail.Display(m_szDetailsGUID)
            FMsgDetail = Nothing
        Else
            Beep()
        End If
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstCurrentMsg_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCurrentMsg.DoubleClick
    	Call ShowDetails()

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstCurrentMsg_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCurrentMsg.Enter
        On Error Resume Next

        Dim PQMsg As clsMessage

        PQMsg = CurrentMessage
        If Not PQMsg Is Nothing Then
            m_szDetailsGUID = PQMsg.szGUID
        Else
            m_szDetailsGUID = vbNullString
        End If

        PQMsg = Nothing

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstWorkQueue_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstWorkQueue.DoubleClick
    	Call ShowDetails()

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstWorkQueue_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstWorkQueue.Enter
        On Error Resume Next

        Dim szTmp As String
        Dim i As Short

        m_szDetailsGUID = vbNullString
        With lstWorkQueue
            If .SelectedIndex > -1 Then
                szTmp = VB6.GetItemString(lstWorkQueue, .SelectedIndex)
                i = InStr(szTmp, "{", CompareMethod.Binary)
                If i > 0 Then
                    m_szDetailsGUID = Mid(szTmp, i)
                End If
            End If
        End With
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstLastSentMsg_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstLastSentMsg.DoubleClick
    	Call ShowDetails()

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub lstLastSentMsg_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstLastSentMsg.Enter
        On Error Resume Next

        Dim PQMsg As clsMessage

        PQMsg = LastSentMessage
        If Not PQMsg Is Nothing Then
            m_szDetailsGUID = PQMsg.szGUID
        Else
            m_szDetailsGUID = vbNullString
        End If

        PQMsg = Nothing

    End Sub

    '------------------------------------------------------------------------------*
    Private Sub Form_Initialize_Renamed()
        AddGUIDObject(Me)

    End Sub


	
	'------------------------------------------------------------------------------*
    Public Sub Custom_Load()
        On Error GoTo ErrFailed

        'Set Panels Font to same as form
        Dim sFont As RPSFont.clsFont
        sFont = New RPSFont.clsFont
        sFont.SetFont(Controls)

        lErrNumber = 0
        m_bError = False
        lstWorkQueue.Items.Clear()
        lstCurrentMsg.Items.Clear()
        lstLastSentMsg.Items.Clear()

        CQueue = New MsgQ.clsMsgQueue
        With CQueue
            .InactivityTimeout = gInactivityTimeout
            m_szWorkQueueGUID = .WorkQueueGUID
            m_szCurrentMsgGUID = .CurrentMsgGUID
            m_szLastSentMsgGUID = .LastSentMsgGUID
            DiagRefreshTimer = .DiagRefreshTimer
            HeartbeatTimer = .HeartbeatTimer
            TimeoutTimer = .TimeoutTimer
            WorkerTimer = .WorkerTimer
        End With

        'Set timer Interval on new Diag queue
        DiagRefreshTimer.Interval = gDiagRefreshInterval
        HeartbeatTimer.Interval = gHeartBeatInterval
        TimeoutTimer.Interval = Val(gSettings.sTimeOut) * 1000 'Converted to milliseconds

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Load()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub frmMsgQueue_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Disposed
        On Error GoTo ErrFailed

        Dim FForm As Form
        Dim o As Object

        Dim i As Short

        m_bUnload = True

        If (Not CQueue Is Nothing) And Not m_bError Then
            CQueue.UnloadQueue()
        End If

        If Not gCommControl Is Nothing Then
            gCommControl.AbortPending = True
        End If

        RemoveGUIDObject(szGUID)

        For i = (FormsCollection.FormsList.Count - 1) To 0 Step -1
            On Error Resume Next

            FForm = FormsCollection.FormsList.Item(i)
            If FForm.Name.ToString <> Me.Name.ToString Then
                FForm.Close()
            End If
        Next 'i

        For i = gGUIDObjects.Count To 1 Step -1
            o = gGUIDObjects.Item(i)
            gGUIDObjects.Remove(i)
            o = Nothing
        Next i

        On Error GoTo ErrFailed
        If lErrNumber <> 0 Then
            Err.Raise(lErrNumber)
        End If

        On Error Resume Next
        lErrNumber = 0

        FForm = Nothing

        DiagRefreshTimer = Nothing
        HeartbeatTimer = Nothing
        TimeoutTimer = Nothing
        WorkerTimer = Nothing
        CQueue = Nothing
        FComm = Nothing
        FDiag = Nothing
        FInactivity = Nothing
        FWarning = Nothing
        FQueue = Nothing
        FImmediate = Nothing
        gGUIDObjects = Nothing
        gCommControl = Nothing
        gErrObj = Nothing

        If FormsCollection.FormsList.Count <> 0 And FormsCollection.FormsList.Contains(Me) Then
            FormsCollection.FormsList.Remove(Me)
        End If

        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", 0, "")
        gErrObj.AddlText = ""
        If Not gUnattendedMode Then
            gErrObj.MsgBox_Renamed()
        End If
        gErrObj.LogError()
        gErrObj.Clear()

        Resume Next
    End Sub

    '------------------------------------------------------------------------------*
    Public Function Add_Renamed(ByVal szClientGUID As String, ByVal szOwnerGUID As String, ByVal szOwnerName As String, Optional ByRef szGUID As String = "", Optional ByRef szName As String = "???", Optional ByRef iPriority As Short = 5, Optional ByRef boolAuto As Boolean = False, Optional ByRef varData As Object = Nothing) As Integer
        On Error GoTo ErrFailed

        Add_Renamed = 0

        Dim PQMsg As clsMessage
        Dim plmsg As clsMessage
        Dim pmsg As clsMessage
        Dim szLastGUID As String
        Dim iRet As Integer
        Dim icMsgs As clsMessages

        If Not m_bUnload And Not m_bError Then

            If szGUID = vbNullString Then
                iRet = GetGUID(szGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If
            End If

            PQMsg = New clsMessage
            With PQMsg
                Call .Create(szGUID)
                .Name = szName
                .Priority = iPriority
                .Auto_Renamed = boolAuto
                .Data = varData
                .OwnerName = szOwnerName
                .OwnerGUID = szOwnerGUID
                .ClientGUID = szClientGUID
                .HeadGUID = m_szWorkQueueGUID
            End With

            icMsgs = New clsMessages
            iRet = icMsgs.Load(m_szWorkQueueGUID)
            If iRet Then
                Err.Raise(iRet)
            End If

            plmsg = icMsgs.FirstMsg
            If plmsg Is Nothing Then
                PQMsg.NextMsgGUID = m_szWorkQueueGUID
                icMsgs.FirstMsgGUID = PQMsg.szGUID
            Else
                If (PQMsg.Priority) > (plmsg.Priority) Then
                    PQMsg.NextMsgGUID = plmsg.szGUID
                    icMsgs.FirstMsgGUID = PQMsg.szGUID
                Else
                    Do
                        szLastGUID = plmsg.NextMsgGUID
                        pmsg = plmsg
                        plmsg = plmsg.NextMessage
                        If Not plmsg Is Nothing Then
                            If ((PQMsg.Priority) > (plmsg.Priority)) Then
                                Exit Do
                            End If
                        End If
                    Loop While Not plmsg Is Nothing

                    PQMsg.NextMsgGUID = szLastGUID
                    pmsg.NextMsgGUID = PQMsg.szGUID
                End If
            End If

            AddGUIDObject(PQMsg)

            RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)

        End If

ExitProc:
        On Error Resume Next
        PQMsg = Nothing
        plmsg = Nothing
        pmsg = Nothing
        icMsgs.CallFinalizeMethod()
        Exit Function

ErrFailed:
        Add_Renamed = Err.Number
        m_bError = True
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Add()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Function

    '------------------------------------------------------------------------------*
    Public WriteOnly Property Disconnecting() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo ErrFailed

            If Not m_bUnload And Not m_bError Then
                CQueue.Disconnecting = Value
            End If

    ExitProc:
            On Error Resume Next
            Exit Property

    ErrFailed:
            m_bError = True

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Let]Disconnecting()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Set
    End Property

    '------------------------------------------------------------------------------*
    Public WriteOnly Property PanelEventWarning() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo ErrFailed

            If Not m_bUnload And Not m_bError Then
                CQueue.PanelEventWarning = Value
            End If

    ExitProc:
            On Error Resume Next
            Exit Property

    ErrFailed:
            m_bError = True

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Let]PanelEventWarning()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Set
    End Property

    '------------------------------------------------------------------------------*
    Public WriteOnly Property Unattended() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo ErrFailed

            If Not m_bUnload And Not m_bError Then
                CQueue.Unattended = Value
                gUnattendedMode = Value
            End If

    ExitProc:
            On Error Resume Next
            Exit Property

    ErrFailed:
            m_bError = True

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Let]Unattended()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Set
    End Property

    '------------------------------------------------------------------------------*
    Public WriteOnly Property WorkerInterval() As Integer
        Set(ByVal Value As Integer)
            On Error GoTo ErrFailed

            If Not m_bUnload And Not m_bError Then
                WorkerTimer.Interval = Value
            End If

    ExitProc:
            On Error Resume Next
            Exit Property

    ErrFailed:
            m_bError = True

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Let]WorkerInterval()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Set
    End Property

    '------------------------------------------------------------------------------*
    Public WriteOnly Property InactivityTimeout() As Short
        Set(ByVal Value As Short)
            On Error GoTo ErrFailed

            If Not m_bUnload And Not m_bError Then
                CQueue.InactivityTimeout = Value
            End If

    ExitProc:
            On Error Resume Next
            Exit Property

    ErrFailed:
            m_bError = True

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InactivityTimeout[Let]", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Set
    End Property

    '------------------------------------------------------------------------------*
    Public ReadOnly Property FirstQueuedMsg() As clsMessage
        Get
            On Error GoTo ErrFailed

            Dim pQueue As clsMessages
            Dim iRet As Integer

            If Not m_bUnload And Not m_bError Then

                pQueue = New clsMessages
                iRet = pQueue.Load(m_szWorkQueueGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If

                FirstQueuedMsg = pQueue.FirstMsg

            End If

    ExitProc:
            On Error Resume Next
            pQueue = Nothing
            Exit Property

    ErrFailed:
            FirstQueuedMsg = Nothing

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Get]FirstQueuedMsg()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Get
    End Property

    '------------------------------------------------------------------------------*
    Public ReadOnly Property CurrentMessage() As clsMessage
        Get
            On Error GoTo ErrFailed

            Dim pQueue As clsMessages
            Dim iRet As Integer

            If Not m_bUnload And Not m_bError Then

                pQueue = New clsMessages
                iRet = pQueue.Load(m_szCurrentMsgGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If

                CurrentMessage = pQueue.FirstMsg

            End If

    ExitProc:
            On Error Resume Next
            pQueue = Nothing
            Exit Property

    ErrFailed:
            CurrentMessage = Nothing

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Get]CurrentMessage()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Get
    End Property

    '------------------------------------------------------------------------------*
    Public ReadOnly Property LastSentMessage() As clsMessage
        Get
            On Error GoTo ErrFailed

            Dim pQueue As clsMessages
            Dim iRet As Integer

            If Not m_bUnload And Not m_bError Then

                pQueue = New clsMessages
                iRet = pQueue.Load(m_szLastSentMsgGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If

                LastSentMessage = pQueue.FirstMsg

            End If

    ExitProc:
            On Error Resume Next
            pQueue = Nothing
            Exit Property

    ErrFailed:
            LastSentMessage = Nothing

            gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "[Get]LastSentMessage()", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()

            Resume ExitProc
        End Get
    End Property

    '------------------------------------------------------------------------------*
    Public Sub DiagRefreshEnabled(ByVal bVal As Boolean)
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bError Then
            DiagRefreshTimer.Enabled = bVal
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DiagRefreshEnabled()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub HeartbeatEnabled(ByVal bVal As Boolean)
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bError Then
            HeartbeatTimer.Enabled = bVal
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "HeartbeatEnabled()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub TimeoutEnabled(ByVal bVal As Boolean)
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bError Then
            TimeoutTimer.Enabled = bVal
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "TimeoutEnabled()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc

    End Sub

    '------------------------------------------------------------------------------*
    Public Sub WorkerEnabled(ByVal bVal As Boolean)
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bError Then
            WorkerTimer.Enabled = bVal
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "WorkerEnabled()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub ReceiveComplete()
        On Error GoTo ErrFailed

        Dim plmsgs As clsMessages
        Dim pcmsgs As clsMessages
        Dim PQMsg As clsMessage
        Dim iRet As Integer

        If Not m_bUnload And Not m_bError Then

            plmsgs = New clsMessages
            iRet = plmsgs.Load(m_szLastSentMsgGUID)
            If iRet Then
                Err.Raise(iRet)
            End If

            PQMsg = plmsgs.FirstMsg
            If Not PQMsg Is Nothing Then
                RemoveGUIDObject(PQMsg.szGUID)
                PQMsg = Nothing
            End If

            pcmsgs = New clsMessages
            iRet = pcmsgs.Load(m_szCurrentMsgGUID)
            If iRet Then
                Err.Raise(iRet)
            End If

            PQMsg = pcmsgs.FirstMsg
            If Not PQMsg Is Nothing Then
                RemoveGUIDObject((PQMsg.ClientGUID))
                pcmsgs.FirstMsgGUID = m_szCurrentMsgGUID
                PQMsg.NextMsgGUID = m_szLastSentMsgGUID
                PQMsg.HeadGUID = m_szLastSentMsgGUID
                plmsgs.FirstMsgGUID = PQMsg.szGUID
            End If

            RefreshQueue(m_szCurrentMsgGUID, lstCurrentMsg)
            RefreshQueue(m_szLastSentMsgGUID, lstLastSentMsg)

        End If

ExitProc:
        On Error Resume Next
        PQMsg = Nothing
        pcmsgs = Nothing
        plmsgs = Nothing
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReceiveComplete()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub InactivityComplete()
        On Error GoTo ErrFailed

        If Not m_bUnload And Not m_bError Then
            CQueue.InactivityComplete()
        End If

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InactivityComplete()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub DataArrival(ByRef Data() As Byte)
        On Error GoTo ErrFailed

        Dim PQMsg As clsMessage
        Dim icMsgs As Object
        Dim iRet As Integer
        Dim szNewGUID As String
        Dim vTmp As Object

        If Not m_bUnload And Not m_bError And Not m_bTimeoutInProgress Then
            TimeoutEnabled(False)

            m_bReceiveInProgress = True

            PQMsg = CurrentMessage
            If Not PQMsg Is Nothing Then
                PQMsg.Data = VB6.CopyArray(Data)

                gCommControl.DataReceived(PQMsg)

                'Need to ensure that the transactionID for the msg being processed is the last transactionID
                'that was used for message processing.

                If gCommControl.Name = GetMultiString(1356) Then
                    vTmp = PQMsg.Data
                    key1 = Val(vTmp(18))
                    key2 = Val(vTmp(19))
                    'Need to set the static key in the DLL so the proper decrption will occur.
                    MsgQ.frmMsgQueue.key1 = Val(vTmp(18))
                    MsgQ.frmMsgQueue.key2 = Val(vTmp(19))

                    If (count = 0) Then
                        statKey = key1 + key2
                        Do While (statKey > 255)
                            statKey = statKey - 256
                        Loop

                        count = 1
                    End If
                    MsgQ.frmMsgQueue.statKey = statKey

                End If
                If PQMsg.Data(14) = ECommands.cmdAck Or _
                    (vTmp(14) = ECommands.cmdNAK And vTmp(16) = resModForak) Then

                    If Not PQMsg Is Nothing Then
                        icMsgs = GetGUIDObject(PQMsg.OwnerGUID)
                        If Not icMsgs Is Nothing Then
                            icMsgs.ResponseReceived(PQMsg)
                        End If
                    End If
                    Call ReceiveComplete()

                End If
            Else
                PQMsg = New clsMessage

                iRet = GetGUID(szNewGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If

                iRet = PQMsg.Create(szNewGUID)
                If iRet Then
                    Err.Raise(iRet)
                End If

                PQMsg.Data = VB6.CopyArray(Data)

                gCommControl.DataReceived(PQMsg)

            End If

        End If

ExitProc:
        On Error Resume Next

        icMsgs = Nothing

        m_bReceiveInProgress = False
        PQMsg.CallFinalizeMethod()
        Exit Sub

ErrFailed:
        m_bError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DataArrival()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub AbortQueuedDiagMessages()
        On Error GoTo ErrFailed

        Dim plmsgs As clsMessages
        Dim PQMsg As clsMessage
        Dim pPrevMsg As clsMessage
        Dim PCMsg As clsPanelMsg
        Dim iRet As Integer
        Dim szPrevGUID As String
        Dim bAbort As Boolean

        plmsgs = New clsMessages
        iRet = plmsgs.Load(m_szWorkQueueGUID)
        If iRet Then
            Err.Raise(iRet)
        End If

        szPrevGUID = plmsgs.FirstMsgGUID
        PQMsg = plmsgs.FirstMsg
        plmsgs.FirstMsgGUID = m_szWorkQueueGUID

        Do Until PQMsg Is Nothing
            PCMsg = GetGUIDObject(PQMsg.ClientGUID)
            If Not PCMsg Is Nothing Then
                bAbort = PCMsg.Abort
            Else
                bAbort = True
            End If
            If (PQMsg.OwnerName = "frmDiag") And bAbort Then

                'Remove the client's panelmsg Object.
                RemoveGUIDObject(PQMsg.ClientGUID)
                RemoveGUIDObject(PQMsg.szGUID)

                If Not pPrevMsg Is Nothing Then
                    pPrevMsg.NextMsgGUID = PQMsg.NextMsgGUID
                Else
                    szPrevGUID = PQMsg.NextMsgGUID
                End If
            Else
                pPrevMsg = PQMsg
            End If
            PQMsg = PQMsg.NextMessage
        Loop

        plmsgs.FirstMsgGUID = szPrevGUID
        RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)

ExitProc:
        On Error Resume Next
        PCMsg = Nothing
        pPrevMsg = Nothing
        PQMsg = Nothing
        plmsgs = Nothing
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AbortQueuedDiagMsgOwnedBy()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()

        Resume ExitProc
    End Sub


    '------------------------------------------------------------------------------*
    Public Sub AbortQueuedMsgOwnedBy(Optional ByRef OwnerName As String = "")
        On Error GoTo ErrFailed

        Dim plmsgs As clsMessages
        Dim PQMsg As clsMessage
        Dim pPrevMsg As clsMessage
        Dim iRet As Integer
        Dim szPrevGUID As String

        plmsgs = New clsMessages
        iRet = plmsgs.Load(m_szWorkQueueGUID)
        If iRet Then
            Err.Raise(iRet)
        End If

        szPrevGUID = plmsgs.FirstMsgGUID
        PQMsg = plmsgs.FirstMsg

        plmsgs.FirstMsgGUID = m_szWorkQueueGUID

        Do Until PQMsg Is Nothing
            If PQMsg.OwnerName = OwnerName Then

                'Remove the client's panelmsg Object.
                RemoveGUIDObject(PQMsg.ClientGUID)
                RemoveGUIDObject(PQMsg.szGUID)

                If Not pPrevMsg Is Nothing Then
                    pPrevMsg.NextMsgGUID = PQMsg.NextMsgGUID
                Else
                    szPrevGUID = PQMsg.NextMsgGUID
                End If
            Else
                pPrevMsg = PQMsg
            End If
            PQMsg = PQMsg.NextMessage
        Loop

        plmsgs.FirstMsgGUID = szPrevGUID
        RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)

ExitProc:
        On Error Resume Next
        pPrevMsg = Nothing
        PQMsg = Nothing
        plmsgs = Nothing
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AbortQueuedMsgOwnedBy()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub AbortAllMessages()
        On Error GoTo ErrFailed

        AbortAllMessagesFrom(m_szWorkQueueGUID)
        RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)

        AbortAllMessagesFrom(m_szCurrentMsgGUID)
        RefreshQueue(m_szCurrentMsgGUID, lstCurrentMsg)

ExitProc:
        On Error Resume Next
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AbortAllMessages()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub AbortAllMessagesFrom(ByVal szQueueGUID As String)
        On Error GoTo ErrFailed

        Dim plmsgs As clsMessages
        Dim PQMsg As clsMessage
        Dim iRet As Integer

        plmsgs = New clsMessages
        iRet = plmsgs.Load(szQueueGUID)
        If iRet Then
            Err.Raise(iRet)
        End If

        PQMsg = plmsgs.FirstMsg
        Do Until PQMsg Is Nothing
            RemoveGUIDObject(PQMsg.ClientGUID)

            RemoveGUIDObject(PQMsg.szGUID)

            PQMsg = PQMsg.NextMessage

        Loop

        plmsgs.FirstMsgGUID = szQueueGUID

ExitProc:
        On Error Resume Next
        PQMsg = Nothing
        plmsgs.CallFinalizeMethod()
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AbortAllMessagesFrom()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Private Sub RefreshQueue(ByVal szGUID As String, ByRef DisplayList As ListBox)
        On Error GoTo ErrFailed

        Dim plmsgs As clsMessages
        Dim pmsg As clsMessage
        Dim iRet As Integer

        If Me.Visible Then
            plmsgs = New clsMessages
            iRet = plmsgs.Load(szGUID)
            If iRet Then
                Err.Raise(iRet)
            End If

            pmsg = plmsgs.FirstMsg
            With DisplayList
                .Items.Clear()
                Do Until pmsg Is Nothing
                    .Items.Add(pmsg.Name & "  " & pmsg.szGUID)
                    pmsg = pmsg.NextMessage
                Loop
                .SelectedIndex = .Items.Count - 1
            End With
        End If

ExitProc:
        On Error Resume Next
        pmsg = Nothing
        plmsgs = Nothing
        Exit Sub

ErrFailed:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "RefreshQueue()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub

    '------------------------------------------------------------------------------*
    Public Sub ResponseReceived(ByRef msg As clsMessage)
        On Error GoTo ErrFailed

        Dim LconnectionError As Boolean
        Dim iRet As Integer
        Dim vTmp As Object

        If (msg.OwnerName = Me.Name) Then

            DebugPrint("Callback to " & Me.Name)

            If IsNothing(msg.Data) And (msg.Name <> "Panel Goodbye") Then
                Err.Raise(vbObjectError + 5001)
            End If


            vTmp = msg.Data

            Select Case msg.Name

                Case "Keep Alive"
                    iRet = ProcessKeepAlive((msg.Data))

                Case "Panel Goodbye"
                    Call ProcessPanelGoodbye(msg)

                Case Else
                    iRet = ProcessKeepAlive((msg.Data))

            End Select

            If iRet Then
                Err.Raise(iRet)
            End If

        End If

ExitProc:
        On Error Resume Next
        If LconnectionError Then
            Call Disconnect(0, 48, 5)
        End If

        Exit Sub

ErrFailed:
        lErrNumber = Err.Number
        LconnectionError = True

        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitProc
    End Sub
End Class
