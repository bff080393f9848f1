' Shows a progress window with an animation while configuration blocks pass between the PC and a
' connected device, and finishes the sync when the form closes. Display records the mode, starts
' the matching animation and shows the form. ResponseReceived is then fed messaging replies
' addressed to this form's name. Each block reply advances the progress bar; after the last block
' it asks for checksums, and the checksum reply is compared and closes the form. The Closed
' handler saves the data file, raises events and callbacks according to the global flow direction
' and abort flag, then releases queues and the connection. The abort button, the reply handler and
' the close handler coordinate through mMode and gCommControl.AbortWorkInProgress.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_RpsTLB
''' <summary>
''' Keeps one shared default instance, which is created on demand and rebuilt after disposal.
''' </summary>
Friend Class frmWorkInProgress
	Inherits System.Windows.Forms.Form
    ''
	''*************************************************************************************************
    ''
    ''   More Info:     Used to display WIP Requires AVI
    ''
    ''*************************************************************************************************

    Private Shared m_vb6FormDefInstance As frmWorkInProgress
    ''' <summary>
    ''' True only while the DefInstance getter is building a form, so that constructor adopts itself
    ''' as the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

	Private Const mcMODULE_NAME As String = "frmWorkInProgress"
    '*********************************************************************************
    ' GENERAL DECLARATIONS
    '*********************************************************************************
    Public item As Short

    ''' <summary>
    ''' Set by Display and switched to smCancel by the abort button or by a communication error,
    ''' which makes later replies close the form.
    ''' </summary>
    Private mMode As eSyncMode
    Private mSyncList As Object
    ''' <summary>
    ''' Timestamps set in ResponseReceived and passed to the AUTO_SYNC_COMPLETE callback on close.
    ''' </summary>
    Private mLastSent As Object
    Private mLastReceived As Object

    ''' <summary>
    ''' Key used by RemoveGUIDObject when the form closes.
    ''' </summary>
    Public szGUID As String

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' A missing entry point throws, and the empty Catch then leaves no default
                ' instance.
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
        ' Registration runs after InitializeComponent, so the form registers only once its
        ' controls exist.
        FormsCollection.FormsList.Add(Me)
        Form_Initialize_Renamed()
    End Sub

    Public Shared Property DefInstance() As frmWorkInProgress
        Get
            ' Once a closed form is disposed, the next access builds a fresh one, which starts
            ' with mMode at its default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmWorkInProgress()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmWorkInProgress)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub cmdAbort_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAbort.Click
        On Error GoTo L1
        ' This does not close the form. ResponseReceived and the Closed handler read this flag and
        ' end the sync. Disabling the button stops a second abort.
        gCommControl.AbortWorkInProgress = True 'this flag allows us to communicate our i/o message
        mMode = eSyncMode.smCancel
        cmdAbort.Enabled = False
        gbStartIncrRecv = False
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdAbort_Click()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    Private Sub Form_Initialize_Renamed()
        AddGUIDObject(Me)
    End Sub


    Private Sub frmWorkInProgress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim objFont As New RPSFont.clsFont
        objFont.SetFont(Me.Controls)

        VBLM_SetProperties()

        Me.Icon = New System.Drawing.Icon(App_Icon)

        ' Centres on the primary screen and sets only X and Y, so the size is kept. With a
        ' 1920-pixel screen and a 400-pixel form, X is (1920-400)/2 = 760.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
    End Sub

    Private Sub Complete()
        Dim lRet As Short
        On Error GoTo L1

        aniSync.Stop()

        ' Receive mode only hides the form here. The receive-end work runs only when lRet is
        ' nonzero.
        If mMode = eSyncMode.smRecv Then
            Me.Hide()

            ' This can happen if the radio times out of the sync within
            ' the CE device.
            If lRet Then
                MakeCallback("RECV_END", Nothing, Nothing)
                gPIF.SavePIF((gRPSInstalledPath & "\tempdat.000"))
                DSCommEvent(IDSComm.eEventCodes.deRecieve, gRPSInstalledPath & "\tempdat.000", "-1")
                gbStartIncrRecv = False
            End If

        Else
            If mMode = eSyncMode.smSend Then 'let client box know it needs to re-initiatlize
                MakeCallback("SEND_END", Nothing, Nothing)
                gPIF.SavePIF(gPIF.Datfile)
            End If

            ' Both the send branch and any other mode raise the send event before the form closes.
            DSCommEvent(IDSComm.eEventCodes.deSend, 0, "-1")
        End If
L0:
        On Error Resume Next
        Call Me.Close()
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Complete()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub

    Sub Display(ByRef Mode As eSyncMode)
        ' PURPOSE:  This method isused to display the aniSync window and it circles until
        '           can close it
        ' INPUT:    SendReceive -
        ' RETURN:   NA
        On Error GoTo L1
        mMode = Mode
        ' Any mode other than receive or send gets the auto-sync title and animation.
        If Mode = eSyncMode.smRecv Then
            UpdateForm(GetMultiString(304), GetMultiString(303))
            aniSync.Open(gRPSPath & "\RtoL.avi") 'From Radio to PC
        ElseIf Mode = eSyncMode.smSend Then
            UpdateForm(GetMultiString(305), GetMultiString(303))
            aniSync.Open(gRPSPath & "\LtoR.avi") 'From PC to Radio
        Else
            UpdateForm(GetMultiString(303), GetMultiString(1851))
            aniSync.Open(gRPSPath & "\AUTO_SYNC.avi")
        End If

        aniSync.Play()

        ' The form is made topmost before it is shown without a modal loop, so Display returns at
        ' once.
        set_top_most(Me, True)

        Me.Show(ClientCallback)
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume

    End Sub

    Sub UdpateProgress(ByRef newval As Short, Optional ByRef Description As String = "")
        ' New value
        On Error GoTo L1
        ' An out-of-range value raises an error, which is logged and skips the description update.
        ProgressBar1.Value = newval

        ' Update Text
        UpdateForm("", Description)
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UdpateProgress()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub

    Private Sub UpdateForm(Optional ByRef sTitle As String = "", Optional ByRef sDescription As String = "")
        On Error GoTo L1

        ' An empty argument keeps the current text. DoEvents repaints during long work and can
        ' also run a pending abort click.
        If sTitle <> "" Then Me.Text = sTitle
        If sDescription <> "" Then lblDescription.Text = sDescription

        System.Windows.Forms.Application.DoEvents()
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UpdateForm()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume

    End Sub

	Public Sub ResponseReceived(ByRef msg As clsMessage)
		Dim lIndex As Short
		Dim iMsg As Object
		Dim oMsg As clsPanelMsg
		Dim lCounter As Short
		Dim lItemCounter As Short
        Dim lOffset As Short
        Dim lTotal As Short
        Dim lCommand As Short
        Dim sDescription As String
        Dim lRet As Object
        Dim newval As Short
        Dim bCommError As Boolean
        Dim lErrNo As Integer
        Dim lBegin As Integer
        Static w As Short
        Static x As Short

        On Error GoTo L3

        ' Replies for other owners are ignored.
        If msg.OwnerName <> Me.Name Then Exit Sub

        DebugPrint("Callback to " & Me.Name)
		' Scans from index 20 down. w becomes the highest block with a checksum difference: if
		' only 3 and 7 differ, the loop stops at lIndex 13, giving w = 7. If none differ, the loop
		' ends at 21 and w = -1.
		For lIndex = 0 To 20
            If gChkDiff(20 - lIndex) Then Exit For
		Next 
        w = 20 - lIndex
		For lIndex = 0 To 20
            ' The time is recorded if any of the 21 flow entries is in that direction.
            If gDataFlowDirection(20 - lIndex) = eDataFlowDirection.dfSend Then mLastSent = Now : Exit For
		Next 
		For lIndex = 0 To 20
            If gDataFlowDirection(20 - lIndex) = eDataFlowDirection.dfRecv Then mLastReceived = Now : Exit For
		Next 


        iMsg = msg.Data
        If IsNothing(iMsg) Then
            ' Missing data goes to L3, where it counts as a communication error and forces a
            ' disconnect.
            Err.Raise(vbObjectError + 5001)
        End If

        ' This is so we know what flow the calculations should be in.
        ' ie.. we can check the mode they are doing.  We do a if maxcblock
        ' then they are done and means they hit cancel on the sync.
        lTotal = 21

        Select Case msg.Name
            Case "Request cBlock", "Write cBlock"
                oMsg = GetGUIDObject(msg.ClientGUID)

                ' This is so we know what flow the calc-s should be in.
                lCounter = oMsg.MsgParams(1)


                ' The block array is fetched, the reply is inserted at its index, and the array is
                ' fetched again from the updated file contents.
                If mMode = eSyncMode.smRecv Or msg.Name = "Request cBlock" Then
                    lBegin = 0
                    lRet = GetCBlockArray(lCounter, lBegin)
                    InsertResponse(iMsg, lCounter)
                    gDatabyte = gPIF.PifContents

                    lBegin = 0
                    lRet = GetCBlockArray(lCounter, lBegin)
                End If

                If item <> w Or x = 0 Then
                    ' Round up
                    x = 0
                    sDescription = GetMultiString(1852)
                    sDescription = ReplaceVariable(sDescription, "CURRENT", CStr(lCounter))
                    sDescription = ReplaceVariable(sDescription, "TOTAL", CStr(lTotal))
                    ' For block 7 of 21, 7/21*100 = 33.3 becomes 33.
                    newval = CShort(lCounter / lTotal * 100)
                    UdpateProgress(newval, sDescription)

                End If


                ' When the last differing block arrives, an attended sync shows 100% and requests
                ' checksums and timestamps. Their reply comes back as the GetChecksumsTimeStamps
                ' case.
                If lCounter = w Then

                    If Not gUnattendedMode Then
                        sDescription = GetMultiString(306)
                        sDescription = ReplaceVariable(sDescription, "TOTAL", CStr(lTotal))
                        newval = 100
                        UdpateProgress(newval, sDescription)

                        ' Update so we can compare all the data seperately.
                        CalCBlockChecksums()
                        SMGetChksmsTmp(Me, 5, False)
                    End If

                End If

            Case "GetChecksumsTimeStamps"

                ' Get Checksums
                lItemCounter = 0
                ' Offsets 0 to 40 step 2 give 21 checksums. Each is built from the byte pair at
                ' 22+offset, with the higher-indexed byte passed first to MakeLong.
                For lOffset = 0 To 41 Step 2
                    gCBlockChk_Panel(lItemCounter) = MakeLong(CByte(iMsg(22 + lOffset + 1)), CByte(iMsg(22 + lOffset)))
                    lItemCounter = lItemCounter + 1
                Next 

                lItemCounter = 0
                ' Bytes 64 to 190 fill 127 entries in order.
                For lOffset = 64 To 190
                    gCBlockTmp_Panel(lItemCounter) = iMsg(lOffset)
                    lItemCounter = lItemCounter + 1
                Next 


                lCommand = 0
                GetConfigurationData(lCommand, Me)

                CompareCBlockChksums(Me, False)

                For lItemCounter = 0 To 20
                    If gChkDiff(lItemCounter) Then
                        ' Any block still differing after the compare is treated as an error. That
                        ' skips the Close below and makes the cleanup disconnect.
                        Err.Raise(vbObjectError + 5024)
                    End If
                Next 

                Me.Close()
        End Select

' Reached after every reply, whether it succeeded or jumped here from L3.
L2:
        On Error Resume Next

        oMsg = Nothing

        ' lCounter is set only by block replies, so this close applies after the final block of a
        ' cancelled sync.
        If mMode = eSyncMode.smCancel And lCounter = w Then
            Me.Close()
        End If


        If mMode = eSyncMode.smCancel And gCommControl.AbortWorkInProgress Then
            DSCommEvent(IDSComm.eEventCodes.deSend, 0, "-1")
            Me.Close()
        End If

        ' Error 5027 only shows a message. Any other error disconnects and sets cancel, so the
        ' next reply closes the form.
        If lErrNo = vbObjectError + 5027 Then '-2147216477
            lRet = HandleMessaging(GetMultiString(1001), MsgBoxStyle.OkOnly, GetMultiString(1002))

        ElseIf bCommError Then

            ' Disconnect for comm errors.
            Disconnect(0, 48, 5)
            mMode = eSyncMode.smCancel

        End If
        Exit Sub
L3:
        lErrNo = Err.Number
        bCommError = True
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L2
        Resume

    End Sub


    ''' <summary>
    ''' Errors are ignored, so a missing translation leaves the designer caption.
    ''' </summary>
    Private Sub VBLM_SetProperties()

        On Error Resume Next

        cmdAbort.Text = GetMultiString(302)
        On Error GoTo 0
    End Sub
    Private Sub frmWorkInProgress_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Dim lRet As Object

        On Error GoTo L0

        aniSync.Stop()

        ' The branch follows the global gFlowDirection rather than mMode. An aborted sync skips
        ' saving and only raises the send event.
        If Not gCommControl.AbortWorkInProgress Then

            If gCommControl IsNot Nothing Then
                ' There are special things that do not need to be done when
                ' running in sync manager, i.e. audit trail, automatic.
                If gFlowDirection = eSyncMode.smRecv And Not gCommControl.AbortPending Then
                    ' For the listed values of parameter 55, field 6 is set to 1, and otherwise to
                    ' 0. This happens before the save, so the saved file carries it.
                    gPIF.GetParam(55, 0, 1, lRet)
                    Select Case lRet
                        Case 1, 2, 5, 7, 8, 9, 14, 20, 22, 23, 26, 27, 32, 34, 36, 37, 39, 40, 45, 46, 47, 50, 54, 55, 58, 59, 60, 61, 62, 63, 64, 65
                            gPIF.SetParam(55, 0, 6, 1)
                        Case Else
                            gPIF.SetParam(55, 0, 6, 0)
                    End Select
                    ' The file is saved before the receive event that names its path.
                    If gPIF IsNot Nothing Then gPIF.SavePIF((gRPSInstalledPath & "\tempdat.000"))
                    DSCommEvent(IDSComm.eEventCodes.deRecieve, gRPSInstalledPath & "\tempdat.000", "-1")
                    MakeCallback("RECV_END", Nothing, Nothing)
                    gbStartIncrRecv = False

                ElseIf gFlowDirection = eSyncMode.smSend And Not gCommControl.AbortPending Then
                    ' A send is written back to the file's own Datfile, and gDataSent records that
                    ' it completed.
                    If gPIF IsNot Nothing Then gPIF.SavePIF(gPIF.Datfile)
                    gDataSent = True
                    MakeCallback("SEND_END", Nothing, Nothing)
                ElseIf gFlowDirection = eSyncMode.smAutoSync And Not gCommControl.AbortPending Then
                    If gPIF IsNot Nothing Then
                        If gPIF IsNot Nothing Then gPIF.SavePIF((gRPSInstalledPath & "\tempdat.000"))
                        ' The auto-sync callback fires only when gPIF exists.
                        MakeCallback("AUTO_SYNC_COMPLETE", mLastSent, mLastReceived)

                        gbStartIncrRecv = False
                    End If
                End If
            End If
        Else
            DSCommEvent(IDSComm.eEventCodes.deSend, 0, "-1")

        End If

        ' The flag is cleared so the next form instance starts without an abort.
        gCommControl.AbortWorkInProgress = False

        'Clean up local variables...
        If Not Fsync Is Nothing Then Fsync.Close()
        ' Drops queued messages still owned by this form's name.
        If Not FQueue Is Nothing Then FQueue.AbortQueuedMsgOwnedBy(Me.Name)

        RemoveGUIDObject(szGUID)

        'disconnect port if opened in relative SYNC modes
        If Not gSettings Is Nothing Then
            ' A local connection is always dropped. A remote one gets the send event, except after
            ' a receive, which has already raised its receive event.
            If Not gSettings.Remote Then
                Disconnect(0, 48, 5)
            Else
                If gFlowDirection <> eSyncMode.smRecv Then
                    DSCommEvent(IDSComm.eEventCodes.deSend, 0, "-1")
                End If
            End If
        End If
        On Error Resume Next

        Exit Sub
' Errors are logged under the Form_Unload name, and Resume Next continues the remaining cleanup.
L0:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume Next
        Resume
    End Sub
End Class
