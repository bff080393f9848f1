' Runs the modal dialog where the user picks a connection type, fills in port, modem, phone,
' network and passcode fields, and opens or tests a link to a panel. Display loads the fields from
' gSettings and shows the form. Choosing a type in cmbConnect switches which fields are visible,
' and CanIConnect enables Connect once the fields that type needs are filled. cmdConnect_Click
' hands the type to PerformConnection, which builds a clsModem or clsNetwork into the shared
' gCommControl, runs CommConnection's port, initialize and connect-or-answer stages, and then runs
' ConnectToPanel's passcode request. Replies reach ResponseReceived, where each case checks its
' message and sends the next request; the last case sets m_iStatus to 1 and closes the form. The
' Closed handler reports failures and sets m_iStatus, which Display turns into its result, while
' gCommControl.AbortPending, set by Cancel, is checked before each stage.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmCommInterface
#Region "Template Code"
    ' CheckIP calls DnsFlushResolverCache (the stubs' Win32.DnsApi) before each lookup, so a name
    ' is resolved again rather than answered from the resolver cache.

    Private m_IsInitializing As Boolean = True
    ''' <summary>
    ''' Shared default instance. DefInstance's getter creates it on demand, or the constructor
    ''' claims it for the first instance of the start-up form. Change handlers read IsInitializing
    ''' through it.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmCommInterface
    ''' <summary>
    ''' True only while DefInstance's getter runs New. It tells the constructor to store the
    ''' instance it is building as the default.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Key handed to RemoveGUIDObject when the form closes. The constructor registers the form
    ''' through AddGUIDObject in Form_Initialize_Renamed.
    ''' </summary>
    Public szGUID As String

    ''' <summary>
    ''' Decides whether this instance becomes the shared default. It then builds the controls with
    ''' the initializing flag raised, adds itself to FormsCollection.FormsList and registers its
    ''' GUID object. The empty Catch lets the reflection check fail without stopping construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
        ' The flag is set on the default instance, which is Me when this object became the default
        ' above. When no default exists yet, reading DefInstance here constructs one first. Change
        ' handlers that test DefInstance.IsInitializing return early while InitializeComponent
        ' sets the initial control values.
        DefInstance.IsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        DefInstance.IsInitializing = False
        FormsCollection.FormsList.Add(Me)
        Form_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Returns the default instance, building a new one when none exists or the stored one has been
    ''' disposed. A closed form is therefore replaced on next use rather than reused.
    ''' </summary>
    Public Shared Property DefInstance() As frmCommInterface
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCommInterface()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCommInterface)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Property IsInitializing() As Boolean
        Get
            Return m_IsInitializing
        End Get
        Set(ByVal Value As Boolean)
            m_IsInitializing = Value
        End Set
    End Property
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Selects which connection stages PerformConnection runs. Members take the values 0 to 6 in
    ''' declaration order.
    ''' </summary>
    Private Enum eButtonType
        btDataAnswer
        btNetAnswer
        btDataConnect
        btNetConnect
        btDirect
        btEnhancedDirect
        btModemDialConnect
    End Enum

    ''' <summary>
    ''' m_CurrControl is assigned straight from cmbConnect.SelectedIndex, so these numbers must
    ''' match the order in which Display inserts the items. Members after ctManualDial continue
    ''' counting from it: ctModemDial is 2, ctDirect 3, ctVoicemail 4 and ctNetwork 5. ctCallerID is
    ''' set to 6 explicitly.
    ''' </summary>
    Private Enum eControlType
        ctAutomatic
        ctCallerID = 6
        ctManualDial = 1
        ctModemDial
        ctDirect
        ctVoicemail
        ctNetwork
    End Enum

    ''' <summary>
    ''' Used as cmbBaudRate.SelectedIndex values. Each member's number (br1200 = 0, br2400 = 1,
    ''' br300 = 2, up to br14400 = 5) is a list position, not a speed.
    ''' </summary>
    Private Enum eBaudRate
        br1200
        br2400
        br300
        br4800
        br9600
        br14400
    End Enum
#End Region


#Region "Member Variables"

    Private Const mcMODULE_NAME As String = "frmCommInterface"

    ''' <summary>
    ''' Outcome that Display reads after ShowDialog returns. It is 1 when the handshake finishes or
    ''' the form closes on a live connection. The Closed handler sets it to 2 when the connection
    ''' failed, was aborted or never existed.
    ''' </summary>
    Private m_iStatus As Short
    ''' <summary>
    ''' Remembered baud list positions. ModemControl restores the modem one, and cmbBaudRate updates
    ''' it for modem-style types. ModemDialControl restores the direct one.
    ''' </summary>
    Private m_iModemBaud As eBaudRate, m_iDirectBaud As eBaudRate
    ''' <summary>
    ''' Text a panel-test reply must start with to count as a ping reply. cmdTestPanel_Click loads
    ''' it, and ResponseReceived also writes it to the status pad for each intact echo.
    ''' </summary>
    Private m_sPingResponse As String
    ''' <summary>
    ''' True while a network echo test or a panel test runs. cmdTestNetwork_Click's loop stops when
    ''' it is cleared. ResponseReceived uses it to answer an established connection with a comm test
    ''' instead of the passcode.
    ''' </summary>
    Private m_bPinging As Boolean
    ''' <summary>
    ''' Reset to 0 before each connect, answer or panel test. ResponseReceived counts in it both
    ''' intact test echoes (stopping after the fifth) and challenge retries (compared with
    ''' RetryMax).
    ''' </summary>
    Private m_iRetryCount As Short
    ''' <summary>
    ''' Connection type in effect, taken from cmbConnect or passed to PerformConnection. It picks
    ''' the visible fields, the enable rules in CanIConnect and the comm object that gets built.
    ''' </summary>
    Private m_CurrControl As eControlType

    Private m_bIsCancel As Boolean
    ''' <summary>
    ''' Allowed-character sets for ValidateField. It compares case-insensitively, so a lower-case
    ''' letter passes wherever the upper-case one is listed.
    ''' </summary>
    Private Const STR_PHONE_CHARS As String = "1234567890#*,;ATA"
    Private Const STR_CODE_CHARS As String = "1234567890ABCDEF"
    ''' <summary>
    ''' txtComPort_TextChanged checks against this set, so the port field accepts digits only.
    ''' </summary>
    Private Const STR_PORT_CHARS As String = "1234567890"
#End Region

#Region "Methods"
    ''' <summary>
    ''' Hides both the modem and the network field groups before cmbConnect_SelectedIndexChanged
    ''' shows the group for the new type. Hiding the modem group also disables cmdAnswer.
    ''' </summary>
    Private Sub HideAll()
        On Error GoTo L1
        ModemControl = False
        NetworkControl = False
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "HideAll", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Shows or hides the port, baud, init string and panel phone fields together. cmdModemdial is
    ''' hidden either way and reappears only when CommConnection shows it. On show the baud list
    ''' returns to m_iModemBaud; on hide Answer is disabled.
    ''' </summary>
    Private WriteOnly Property ModemControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblComPort.Visible = Value
            txtComPort.Visible = Value
            lblBaudRate.Visible = Value
            cmbBaudRate.Visible = Value
            lblInitString.Visible = Value
            txtInitString.Visible = Value
            lblPanelPhone.Visible = Value
            txtDataPhone.Visible = Value
            cmdModemdial.Visible = False
            If Value Then
                cmdAnswer.Enabled = cmdAnswer.Enabled
                cmbBaudRate.SelectedIndex = m_iModemBaud
            Else
                cmdAnswer.Enabled = False
            End If
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ModemControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property

    ''' <summary>
    ''' Same as ModemControl except that the panel phone fields are left untouched. This matches
    ''' PerformConnection, which gives the manual-dial modem an empty phone number.
    ''' </summary>
    Private WriteOnly Property ManualControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblComPort.Visible = Value
            txtComPort.Visible = Value
            lblBaudRate.Visible = Value
            cmbBaudRate.Visible = Value
            lblInitString.Visible = Value
            txtInitString.Visible = Value
            cmdModemdial.Visible = False
            If Value Then
                cmdAnswer.Enabled = cmdAnswer.Enabled
                cmbBaudRate.SelectedIndex = m_iModemBaud
            Else
                cmdAnswer.Enabled = False
            End If
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ManualControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the modem fields together with the voice phone fields instead of the panel
    ''' phone fields.
    ''' </summary>
    Private WriteOnly Property VoiceControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblComPort.Visible = Value
            txtComPort.Visible = Value
            lblBaudRate.Visible = Value
            cmbBaudRate.Visible = Value
            lblInitString.Visible = Value
            txtInitString.Visible = Value
            lblVoicePhone.Visible = Value
            txtVoicePhone.Visible = Value
            cmdModemdial.Visible = False
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "VoiceControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the port field only. The init string fields are set visible whatever Value
    ''' is, and the baud fields are not changed here.
    ''' </summary>
    Private WriteOnly Property DirectControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblComPort.Visible = Value
            txtComPort.Visible = Value
            lblInitString.Visible = True
            txtInitString.Visible = True
            cmdModemdial.Visible = False
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DirectControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property

    ''' <summary>
    ''' Like ModemControl, but on show the baud list is set to m_iDirectBaud and cmdAnswer is left
    ''' as it is.
    ''' </summary>
    Private WriteOnly Property ModemDialControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblComPort.Visible = Value
            txtComPort.Visible = Value
            lblBaudRate.Visible = Value
            cmbBaudRate.Visible = Value
            lblInitString.Visible = Value
            txtInitString.Visible = Value
            lblPanelPhone.Visible = Value
            txtDataPhone.Visible = Value
            cmdModemdial.Visible = False
            If Value Then cmbBaudRate.SelectedIndex = m_iDirectBaud
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EnhancedDirectControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property


    ''' <summary>
    ''' Shows or hides the host, the port and the two test buttons. Their enabled state comes from
    ''' txtRemoteHost_TextChanged and txtRemotePort_TextChanged.
    ''' </summary>
    Private WriteOnly Property NetworkControl() As Boolean
        Set(ByVal Value As Boolean)
            On Error GoTo L1
            lblRemoteHost.Visible = Value
            txtRemoteHost.Visible = Value
            lblRemotePort.Visible = Value
            txtRemotePort.Visible = Value
            cmdTestPanel.Visible = Value
            cmdTestNetwork.Visible = Value
L0:
            On Error Resume Next
            Exit Property
L1:
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "NetworkControl[Let]", "", 0, "", "", gWarningLevel, "")
                .AddlText = ""
                .LogError()
            End With
            Resume L0
            Resume
        End Set
    End Property

    ''' <summary>
    ''' Appends one line plus CRLF to the status pad. It then puts the caret at the end and scrolls
    ''' to it, so the newest line stays in view.
    ''' </summary>
    Public Sub AddStatus(ByRef NewStatusLine As String)
        On Error GoTo L1
        txtPad.Text = txtPad.Text & NewStatusLine & vbCrLf
        txtPad.SelectionStart = Len(txtPad.Text)
        txtPad.ScrollToCaret()
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AddStatus", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Fills the form from gSettings, shows it modally, and returns 2 in istatus when the closing
    ''' found no connection (m_iStatus), else 1. Errors before ShowDialog are shown and logged, and
    ''' the dialog still opens.
    ''' </summary>
    Public Sub Display(ByRef istatus As Short)
        On Error GoTo L1
        Dim szTitle As String
        Dim Settings As NET_RpsTLB.ICommSettings
        ' A fresh four-element array (indices 0 to 3) is made each time the dialog is displayed.
        gSavedCRCs = New Integer(3) {}
        'do title bar and init data stuff here
        Settings = gSettings
        szTitle = GetMultiString(150) 'panel communication - panelname
        szTitle = ReplaceVariable(szTitle, "PANEL", Settings.sPanelName)
        MyBase.Text = szTitle

        ' Default baud positions: 1200 (position 0) for modem types and 9600 (position 4) for the
        ' direct one.
        m_iModemBaud = eBaudRate.br1200
        m_iDirectBaud = eBaudRate.br9600
        ' Each assignment raises that field's TextChanged handler and so reruns CanIConnect.
        ' txtComPort's handler also trims the text until it is all digits and at most 16.
        txtComPort.Text = Settings.CommPort
        txtInitString.Text = Settings.InitString
        txtDataPhone.Text = Settings.sDataPhone
        txtVoicePhone.Text = Settings.sVoicePhone
        txtPassCode.Text = Settings.sTempPasscode
        txtRemotePort.Text = Settings.sRemotePort
        txtRemoteHost.Text = Settings.sRemoteHost
        ' Drops only the local reference; gSettings itself is still read below.
        Settings = Nothing

        'do control nonsense here (enables, etc)
        cmbConnect.Items.Insert(0, GetMultiString(1827))
        ' Positions 0 to 5 follow eControlType from ctAutomatic to ctNetwork, so a SelectedIndex
        ' can be used directly as m_CurrControl. Later code recognises the types at positions 2
        ' and 5 by comparing cmbConnect.Text with strings 1830 and 1356.
        cmbConnect.Items.Insert(1, GetMultiString(1829))
        cmbConnect.Items.Insert(2, GetMultiString(1830))
        cmbConnect.Items.Insert(3, GetMultiString(1831))
        cmbConnect.Items.Insert(4, GetMultiString(1832))
        cmbConnect.Items.Insert(5, GetMultiString(1356))
        cmbBaudRate.Items.Insert(0, "1200")

        ' Setting position 0 first fires SelectedIndexChanged from the empty state, so the
        ' automatic layout is applied even when the stored type is also 0. The second assignment
        ' fires again only when the stored type differs. A non-numeric or out-of-range stored
        ' value raises an error, and the rest of this setup is skipped.
        cmbConnect.SelectedIndex = eControlType.ctAutomatic
        cmbConnect.SelectedIndex = CShort(gSettings.sOneTimeCode) 'set the selected connection type based on stored state 

        ' Position 0 is the single "1200" entry added above.
        cmbBaudRate.SelectedIndex = eBaudRate.br1200
        ' Enables every input. CanIConnect then narrows Connect and Answer to what the current
        ' type's filled fields allow.
        ControlButtons(True, False)

        CanIConnect()
        'at the end...we need to go modal
        txtPad.Text = ""
L0:
        ' From here on errors are ignored. ShowDialog blocks until the form closes:
        ' ResponseReceived closes it after the last handshake step, and Cancel closes it when
        ' idle. By then the Closed handler has set m_iStatus.
        On Error Resume Next
        Me.ShowDialog()

        System.Threading.Thread.Sleep(1000)
        Me.Close()

        If m_iStatus = 2 Then
            istatus = 2
        Else
            istatus = 1
        End If
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
            .Clear()
        End With
        Resume L0
    End Sub

    ''' <summary>
    ''' Enables or disables all buttons and inputs as one group. With bEnable_Abort, Cancel gets
    ''' caption 149 and stays enabled. cmdCancel_Click closes the form only while the caption is
    ''' string 125 and aborts otherwise.
    ''' </summary>
    Private Sub ControlButtons(ByRef bEnabled As Boolean, ByRef bEnable_Abort As Boolean)
        On Error GoTo L1
        cmdConnect.Enabled = bEnabled
        cmdAnswer.Enabled = bEnabled
        cmdCancel.Enabled = bEnabled
        cmdTestNetwork.Enabled = bEnabled
        cmdTestPanel.Enabled = bEnabled

        cmbConnect.Enabled = bEnabled
        cmbBaudRate.Enabled = bEnabled
        txtPassCode.Enabled = bEnabled
        txtComPort.Enabled = bEnabled
        txtInitString.Enabled = bEnabled
        txtDataPhone.Enabled = bEnabled
        txtVoicePhone.Enabled = bEnabled
        txtRemoteHost.Enabled = bEnabled
        txtRemotePort.Enabled = bEnabled

        If bEnable_Abort = True Then
            cmdCancel.Text = GetMultiString(149)
            cmdCancel.Enabled = True
        End If

L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ControlButtons", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Only modem-style types write the choice back, so picking a baud here never changes
    ''' m_iDirectBaud.
    ''' </summary>
    Private Sub cmbBaudRate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBaudRate.SelectedIndexChanged
        If DefInstance.IsInitializing Then Exit Sub

        On Error GoTo L1
        'need to store to either modem or direct - IF they use the "department of redundancy department" 
        'for IF a user changes baud then changes more programing control - screw it...
        Select Case m_CurrControl
            Case eControlType.ctAutomatic, eControlType.ctManualDial, eControlType.ctModemDial, eControlType.ctCallerID
                m_iModemBaud = cmbBaudRate.SelectedIndex
        End Select

L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmbBaudRate_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Applies a connection type. It hides all groups, reruns CanIConnect and reports the type
    ''' number through MakeCallback, then shows the type's own field group and tooltip. Other
    ''' handlers call it directly to restore the layout after a cancel or a test.
    ''' </summary>
    Private Sub cmbConnect_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbConnect.SelectedIndexChanged
        If DefInstance.IsInitializing Then Exit Sub
        On Error GoTo L1
        m_CurrControl = cmbConnect.SelectedIndex
        HideAll()

        CanIConnect()
        MakeCallback("SET_CONNECTION_TYPE", m_CurrControl, Nothing)
        ' Set in frmMsgQueue
        MsgQ.frmMsgQueue.bIsNetwork = False

        ' bIsNetwork was cleared just above, so it ends True only for the network type. Voicemail
        ' and caller ID share the modem layout, and caller ID's tooltip is the selected item's own
        ' text.
        Select Case m_CurrControl
            Case eControlType.ctAutomatic
                ModemControl = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1948))
            Case eControlType.ctCallerID
                ModemControl = True
                ToolTip1.SetToolTip(cmbConnect, cmbConnect.SelectedItem.ToString)
            Case eControlType.ctVoicemail
                ModemControl = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1952))
            Case eControlType.ctManualDial
                ManualControl = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1949))
            Case eControlType.ctDirect
                DirectControl = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1951))
            Case eControlType.ctModemDial
                ModemDialControl = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1950))
            Case eControlType.ctNetwork
                NetworkControl = True
                MsgQ.frmMsgQueue.bIsNetwork = True
                ToolTip1.SetToolTip(cmbConnect, GetMultiString(1953))
        End Select
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmbConnect_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Has two roles chosen by its caption. String 125 means nothing is running, and the click
    ''' closes the form. Any other caption, such as the abort caption set by ControlButtons, stops
    ''' the attempt, disconnects and restores the idle layout.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo L1
        Dim szTemp As String, iDCErr As Short
        Dim iStatus As Short

        If cmdCancel.Text = GetMultiString(125) Then
            Me.Close()
            Exit Sub
        End If

        cmdModemdial.Visible = False
        cmdModemdial.Enabled = False
        ControlButtons(False, False)
        ' CommConnection, ConnectToPanel, cmdModemdial_Click and ResponseReceived check this flag
        ' before their steps, so an attempt in progress stops at its next check.
        gCommControl.AbortPending = True


        lblRetryCount.Visible = False
        lblRetryCount.Text = ""
        ' Stops the retry countdown and resets its counter, as VBLM_SetProperties does at load.
        tmrDelay.Enabled = False
        gCurrTime = gDelayTime

        szTemp = GetMultiString(152)
        AddStatus(szTemp)

        iStatus = 0
        iDCErr = &H30
        ' Same disconnect arguments that every teardown in this form uses.
        Disconnect(iStatus, iDCErr, 5)

        'Clear the status text
        txtPad.Text = ""

        ControlButtons(True, False)
        m_bPinging = False
        ' Restoring caption 125 makes the next Cancel click close the form.
        cmdCancel.Text = GetMultiString(125)
        ' Reapplies the current type's layout, which also re-evaluates CanIConnect.
        cmbConnect_SelectedIndexChanged(cmbConnect, New System.EventArgs())
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdCancel_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Second half of the type at combo position 2. CommConnection has already prepared and
    ''' initialised the line and shown this button; this click connects and sends the passcode. Any
    ''' nonzero result, including an abort or a raised error, runs the same teardown as Cancel.
    ''' </summary>
    Private Sub cmdModemdial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModemdial.Click

        Dim szTemp As String, iReturn As Integer
        Dim iStatus As Short, idcerr As Short
        On Error GoTo L1

        If Not gCommControl.AbortPending Then
            cmdModemdial.Enabled = False
            bModemdial = True
            Me.Refresh()
            iReturn = gCommControl.Connect(Me, False)
        Else
            ' The error handler copies the abort number into iReturn, so the teardown after L0
            ' runs.
            Err.Raise(ABORT_CONNECTION)
        End If

        If iReturn = 0 Then
            ControlButtons(False, False)
            System.Threading.Thread.Sleep(500)
            iReturn = ConnectToPanel()
            If iReturn Then Err.Raise(iReturn)
        End If

L0:
        On Error Resume Next

        If iReturn Then
            cmdModemdial.Visible = False
            cmdModemdial.Enabled = False
            ControlButtons(False, False)
            gCommControl.AbortPending = True

            iStatus = 0
            idcerr = &H30
            Disconnect(iStatus, idcerr, 5)
            'Clear the status text
            txtPad.Text = ""
            ControlButtons(True, False)
            m_bPinging = False
            cmdCancel.Text = GetMultiString(125)
            cmbConnect_SelectedIndexChanged(cmbConnect, New System.EventArgs())
        End If
        Exit Sub
L1:
        iReturn = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdModemdial_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
    End Sub

    ''' <summary>
    ''' Sends up to four echo requests to the remote host and lists each result in the status pad.
    ''' While it runs the button carries caption 149. A second click, handled during DoEvents,
    ''' clears m_bPinging, and the loop leaves at its next check.
    ''' </summary>
    Private Sub cmdTestNetwork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestNetwork.Click
        Dim szBuffer As String
        Dim szIPAddress As String
        Dim iReturn As Integer
        On Error GoTo L2
        Dim iCounter As Short
        Dim bTrueFalse As Boolean

        If cmdTestNetwork.Text = GetMultiString(149) Then
            m_bPinging = False
            Exit Sub
        End If

        ControlButtons(False, False)
        cmdTestNetwork.Text = GetMultiString(149)
        cmdTestNetwork.Enabled = True
        cmdTestNetwork.Focus()
        m_bPinging = True

        'Clear out the status text
        txtPad.Text = ""

        Application.DoEvents()

        ' A port outside 1024 to 65535 shows a message and goes straight to the cleanup at L1.
        If Not RAMV.GlobalSettings.CUtility.IsNumberWithinRange(txtRemotePort.Text, 1024, 65535) Then
            MsgBox(GetMultiString(2025), , GetMultiString(449))
            GoTo L1
        End If

        ' CheckIP resolves the host text into gValidIp. On failure ERR_INVALIDHOST is raised, and
        ' the handler shows it unless running unattended, logs it and cleans up.
        iReturn = CheckIP()
        If iReturn <> 0 Then Err.Raise(ERR_INVALIDHOST)


        szIPAddress = gValidIp
        iCounter = 0
        ' The counter runs 0, 1, 2, 3; after the fourth echo it reaches 4 and the loop ends. A
        ' nonzero SendEcho result ends the loop earlier, and a cleared m_bPinging skips the final
        ' pause.
        Do While True
            iReturn = SendEcho(szIPAddress, 255, 10, szBuffer)
            AddStatus(szBuffer)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)

            'Had an error, so we need to bail out of the loop
            If iReturn Then Exit Do
            If Not m_bPinging Then GoTo L1
            iCounter = iCounter + 1
            If iCounter > 3 Then Exit Do
        Loop
        System.Threading.Thread.Sleep(500)

' Cleanup shared by the normal end, a cancel and errors. It clears the pad, restores caption 135
' from load, re-enables the inputs and reapplies the type layout.
L1:
        On Error Resume Next

        'Clear back...
        txtPad.Text = ""
        m_bPinging = False
        cmdTestNetwork.Text = GetMultiString(135)
        bTrueFalse = True
        ControlButtons(bTrueFalse, False)
        cmbConnect_SelectedIndexChanged(cmbConnect, New System.EventArgs())
        Exit Sub
L2:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdTestNetwork_Click()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            If Not gUnattendedMode Then
                .MsgBox_Renamed()
            End If
            .LogError()
            .Clear()
        End With
        Resume L1
    End Sub

    ''' <summary>
    ''' Replaces any existing comm object with a new network object for the entered host and port,
    ''' then asks it to ping. The button is shown by NetworkControl, and the network case is the one
    ''' that builds the object Ping is called on.
    ''' </summary>
    Private Sub cmdTestPanel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestPanel.Click
        On Error GoTo L2

        Dim cmTemp As Object

        If gCommControl IsNot Nothing Then
            ' Disconnects and drops the previous comm object, so the test starts on a new
            ' connection.
            gCommControl.ControlDisconnect(Nothing, True)
            gCommControl = Nothing
        End If

        Select Case m_CurrControl
            Case eControlType.ctNetwork
                If Not (RAMV.GlobalSettings.CUtility.IsNumberWithinRange(txtRemotePort.Text, 1024, 65535)) Then
                    MsgBox(GetMultiString(2025), , GetMultiString(449))
                    GoTo L1
                Else
                    If CheckIP() <> 0 Then Err.Raise(ERR_INVALIDHOST)
                    cmTemp = New clsNetwork
                    With cmTemp
                        .RemoteHost = gValidIp
                        .RemotePort = txtRemotePort.Text
                    End With
                    gCommControl = cmTemp
                End If
        End Select

        ' Locks the inputs but leaves Cancel enabled as an abort button. ResponseReceived's "Test
        ' Comm Path Integrity" case compares replies with m_sPingResponse and counts intact ones
        ' in m_iRetryCount, so both are reset here.
        ControlButtons(False, True)
        m_bPinging = True
        m_sPingResponse = GetMultiString(109)
        m_iRetryCount = 0
        cmTemp.Ping(CShort(4), Me)
L1:
        On Error Resume Next
        ' Drops only the local reference; gCommControl still holds the network object.
        cmTemp = Nothing
        Exit Sub
L2:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdTestPanel_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
            .Clear()
        End With
        Resume L1
        Resume
    End Sub

#End Region

#Region "Property Change Procedures"


#End Region
    Private Sub Form_Initialize_Renamed()
        AddGUIDObject(Me)
    End Sub
    ''' <summary>
    ''' Applies the font to every control, sets the localized captions, centres the form on the
    ''' primary screen and sets the icon.
    ''' </summary>
    Private Sub frmCommInterface_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim oFont As New RPSFont.clsFont
        oFont.SetFont(Me.Controls)

        VBLM_SetProperties()
        ' Only X and Y change. Each is half the gap between screen size and form size, worked out
        ' in twips and converted back. For example, a 1024-pixel-wide screen and a 400-pixel form
        ' give a left edge of about 312 pixels.
        Me.SetBounds(Compatibility.VB6.TwipsToPixelsX((Compatibility.VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Compatibility.VB6.PixelsToTwipsX(Me.Width)) / 2), Compatibility.VB6.TwipsToPixelsY((Compatibility.VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - Compatibility.VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Me.Icon = New System.Drawing.Icon(App_Icon)
    End Sub

    ''' <summary>
    ''' Reports how the session ended and sets m_iStatus. If the comm object is aborting or not
    ''' connected, it raises DS_CONNECT_ERROR marked ABORTED or FAILURE, stops incremental receive
    ''' and records 2. With a live connection it aborts queued messages owned by this form and
    ''' records 1. With no comm object it reports UNKNOWN and records 2; the GUID object is then
    ''' removed.
    ''' </summary>
    Private Sub frmCommInterface_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error GoTo L0
        Dim Status As String
        If Not (gCommControl Is Nothing) Then
            If gCommControl.AbortPending = True Or gCommControl.Connected = False Then
                If (gCommControl.AbortWorkInProgress = True) Then
                    Status = "ABORTED"
                Else
                    Status = "FAILURE"
                End If
                Dim Event_Code As NET_RpsTLB.IDSComm.eEventCodes = NET_RpsTLB.IDSComm.eEventCodes.DS_CONNECT_ERROR
                DSCommEvent(Event_Code, Status, "-1")
                IncrementalRecvStop()
                m_iStatus = 2

            Else
                FQueue.AbortQueuedMsgOwnedBy(Me.Name)
                m_iStatus = 1
            End If

        Else
            Dim Event_Code As NET_RpsTLB.IDSComm.eEventCodes = NET_RpsTLB.IDSComm.eEventCodes.DS_CONNECT_ERROR
            DSCommEvent(Event_Code, "UNKNOWN", "-1")
            IncrementalRecvStop()
            m_iStatus = 2
        End If
        RemoveGUIDObject(szGUID)
        On Error Resume Next
        Exit Sub
' Logs the error and resumes at the statement after the failing one, so the remaining steps still
' run.
L0:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume Next
        Resume
    End Sub

    ''' <summary>
    ''' Enables Connect only when the fields the current type needs are filled. Every modem-style
    ''' type needs port, init string and passcode; automatic, caller ID, modem dial and voicemail
    ''' also need the panel phone. Where Answer is set, it needs only port and init string. The
    ''' network type defers to txtRemoteHost_TextChanged.
    ''' </summary>
    Private Sub CanIConnect()
        On Error GoTo L1
        Select Case m_CurrControl
            Case eControlType.ctAutomatic
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtDataPhone.Text <> "") And (txtPassCode.Text <> "")
                cmdAnswer.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "")
            Case eControlType.ctCallerID
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtDataPhone.Text <> "") And (txtPassCode.Text <> "")
                cmdAnswer.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "")
            Case eControlType.ctManualDial
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtPassCode.Text <> "")
            Case eControlType.ctModemDial
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtDataPhone.Text <> "") And (txtPassCode.Text <> "")
                cmdAnswer.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "")
            Case eControlType.ctDirect
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtPassCode.Text <> "")
            Case eControlType.ctVoicemail
                cmdConnect.Enabled = (txtComPort.Text <> "") And (txtInitString.Text <> "") And (txtDataPhone.Text <> "") And (txtPassCode.Text <> "")
            Case eControlType.ctNetwork
                txtRemoteHost_TextChanged(txtRemoteHost, New System.EventArgs())
        End Select
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CanIConnect", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Keeps the port field to digits with a value of at most 16 by removing the last character
    ''' when either rule is broken. Setting Text raises this handler again, so the check repeats
    ''' until the text passes. For example, "2a" becomes "2", and "17" becomes "1".
    ''' </summary>
    Private Sub txtComPort_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComPort.TextChanged
        If ValidateField(txtComPort.Text, STR_PORT_CHARS) = False Then
            Beep()
            txtComPort.Text = Mid(txtComPort.Text, 1, Len(txtComPort.Text) - 1)
        Else
            If IsNumeric(txtComPort.Text) = True Then
                If CDbl(txtComPort.Text) > 16 Then
                    Beep()
                    txtComPort.Text = Mid(txtComPort.Text, 1, Len(txtComPort.Text) - 1)
                End If
            End If
        End If
        ' Reassigning Text moves the caret, so it is put back at the end.
        txtComPort.SelectionStart = Len(txtComPort.Text)
        CanIConnect()
    End Sub
    ''' <summary>
    ''' Like the other field handlers, skips the enable check while the controls are being built.
    ''' </summary>
    Private Sub txtInitString_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInitString.TextChanged
        If (DefInstance.IsInitializing) Then Exit Sub
        CanIConnect()
    End Sub

    Private Sub txtDataPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDataPhone.TextChanged
        CanIConnect()
    End Sub

    Private Sub txtVoicePhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVoicePhone.TextChanged
        If (DefInstance.IsInitializing) Then Exit Sub
        CanIConnect()
    End Sub

    ''' <summary>
    ''' Every edit is copied to gPassCode and to the message queue form's Passcode before the enable
    ''' check.
    ''' </summary>
    Private Sub txtPassCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.TextChanged
        If (DefInstance.IsInitializing) Then Exit Sub
        gPassCode = txtPassCode.Text
        MsgQ.frmMsgQueue.Passcode = gPassCode
        CanIConnect()
    End Sub

    ''' <summary>
    ''' Selects the whole passcode on entry, so typing replaces it.
    ''' </summary>
    Private Sub txtPassCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.Enter
        txtPassCode.SelectionStart = 0
        txtPassCode.SelectionLength = Len(txtPassCode.Text)
    End Sub

    ''' <summary>
    ''' Switches the field to masked display once typing starts. A key with code 0 is marked
    ''' handled.
    ''' </summary>
    Private Sub txtPassCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPassCode.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        txtPassCode.PasswordChar = "*"
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtPassCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.Leave
        txtPassCode.PasswordChar = "*"
    End Sub

    Private Sub txtRemoteHost_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRemoteHost.TextChanged
        If (DefInstance.IsInitializing) Then Exit Sub
        On Error GoTo L1
        'need to trim all to make sure white spaces are gone
        cmdConnect.Enabled = (txtRemoteHost.Text.Trim <> "") And (txtRemotePort.Text.Trim <> "") And (txtRemoteHost.Text.Trim <> "0.0.0.0") And (txtPassCode.Text.Trim <> "")
        cmdTestNetwork.Enabled = (txtRemoteHost.Text.Trim <> "") And (txtRemoteHost.Text.Trim <> "0.0.0.0")
        cmdTestPanel.Enabled = (txtRemoteHost.Text.Trim <> "") And (txtRemotePort.Text.Trim <> "") And (txtRemoteHost.Text.Trim <> "0.0.0.0")
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtRemoteHost_Change", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Enables Connect and Test Panel when both port and host have text, and disables them when the
    ''' port is empty. Nothing is trimmed here and the passcode is not checked. The port range is
    ''' checked later, when a button is clicked.
    ''' </summary>
    Private Sub txtRemotePort_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRemotePort.TextChanged
        If (DefInstance.IsInitializing) Then Exit Sub
        On Error GoTo L1
        If (txtRemotePort.Text = "") Then
            cmdConnect.Enabled = False
            cmdTestPanel.Enabled = False
        Else
            If (txtRemoteHost.Text <> "") Then
                cmdConnect.Enabled = True
                cmdTestPanel.Enabled = True
            End If
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtRemotePort_Change", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Runs up to three optional stages on gCommControl, in this order: port preparation,
    ''' initialization, then connect or answer. Each stage first checks AbortPending and raises
    ''' ABORT_CONNECTION when it is set. Returns 0 on success, otherwise the raised error number
    ''' after logging.
    ''' </summary>
    Private Function CommConnection(Optional ByRef bAnswer As Boolean = False, Optional ByRef bSetPort As Boolean = True, Optional ByRef bInitControl As Boolean = True, Optional ByRef bConnect As Boolean = True) As Integer
        'Note Dial comes from a different point...don't worry about it
        On Error GoTo L1
        Dim iReturn As Integer

        ' Locks the inputs for the whole run, leaving Cancel as the abort button.
        ControlButtons(False, True)

        'Check to see if we should initialize the Commport
        If bSetPort Then
            Application.DoEvents()
            If Not gCommControl.AbortPending Then
                iReturn = gCommControl.PortPrep(Me, True)
                If iReturn Then Err.Raise(ERR_PORTPREP)
            Else
                Err.Raise(ABORT_CONNECTION)
            End If
        End If

        'Check to see if we should initialize the modem
        If bInitControl Then
            Application.DoEvents()
            If Not gCommControl.AbortPending Then
                If bAnswer Then
                    AddStatus(GetMultiString(153))
                Else
                    AddStatus(GetMultiString(154))
                End If

                ' ERR_MODEM_INIT from initialization is tolerated; any other nonzero result
                ' becomes ERR_MODEM_COMMUNICATE.
                iReturn = gCommControl.ControlInitialize(Me, True)
                If (iReturn <> 0) And (iReturn <> ERR_MODEM_INIT) Then
                    Err.Raise(ERR_MODEM_COMMUNICATE)
                End If
            Else
                Err.Raise(ABORT_CONNECTION)
            End If
        End If

        'Check to see if we should Connect/Answer (ok, so it can also dial on connect)
        If bConnect Then
            If Not gCommControl.AbortPending Then
                If bAnswer Then
                    iReturn = gCommControl.Answer(Me, True)
                Else
                    iReturn = gCommControl.Connect(Me, True)
                End If

                ' Communication, no-carrier and busy results are raised as themselves; any other
                ' failure becomes ERR_CONNECTION_NOT_ESTABLISHED.
                If (iReturn) Then
                    If (iReturn = ERR_MODEM_COMMUNICATE) Then
                        Err.Raise(ERR_MODEM_COMMUNICATE)
                    ElseIf (iReturn = ERR_NOCARRIER) Then
                        Err.Raise(ERR_NOCARRIER)
                    ElseIf (iReturn = ERR_MODEM_BUSY) Then
                        Err.Raise(ERR_MODEM_BUSY)
                    Else
                        Err.Raise(ERR_CONNECTION_NOT_ESTABLISHED)
                    End If
                End If
            Else
                Err.Raise(ABORT_CONNECTION)
            End If
        End If

        ' For types other than combo positions 2 and 5, all controls, Cancel included, are
        ' disabled after the stages. For position 2 the dial button appears at a fixed place on
        ' success, so cmdModemdial_Click can finish the connection. Position 5 keeps the locked
        ' state with Cancel still active.
        If cmbConnect.Text <> GetMultiString(1830) _
        And cmbConnect.Text <> GetMultiString(1356) Then
            ControlButtons(False, False)
            System.Threading.Thread.Sleep(500)
        Else
            If cmbConnect.Text = GetMultiString(1830) Then
                ' manual dial
                If iReturn = 0 Then
                    cmdModemdial.Visible = True
                    cmdModemdial.SetBounds(266, 72, 87, 25)
                    cmdModemdial.Enabled = True
                End If
                Me.Refresh()

            End If
        End If
        ' Connected stays False here; ResponseReceived sets it when the passcode reply arrives.
        gCommControl.Connected = False
        CommConnection = 0

L0:
        On Error Resume Next
        Exit Function
L1:
        CommConnection = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CommConnection()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
    End Function

    ''' <summary>
    ''' Sends the passcode to the panel. With bCallBack it first runs only CommConnection's answer
    ''' stage, without port preparation or initialization. Returns 0 or the error number.
    ''' </summary>
    Private Function ConnectToPanel(Optional ByRef bCallBack As Boolean = False) As Integer
        On Error GoTo L1
        Dim szPasscode As String, iReturn As Integer
        If bCallBack Then
            iReturn = CommConnection(True, False, False, True)
            If iReturn Then _
                Err.Raise(iReturn)
        End If

        Application.DoEvents()

        If Not gCommControl.AbortPending Then
            ' A comm object whose Name equals string 1356, the text at combo position 5, gets no
            ' status line here.
            If gCommControl.Name <> GetMultiString(1356) Then
                AddStatus(GetMultiString(361))
            End If

            System.Threading.Thread.Sleep(500)
            ' Builds a six-character passcode. Six '0' characters are overwritten from the left by
            ' the first six entered characters: "1234" becomes "123400", and "12345678" becomes
            ' "123456".
            szPasscode = New String("0", 6)
            Mid(szPasscode, 1, Len(txtPassCode.Text)) = Mid(txtPassCode.Text, 1, 6)


            ' A nonzero send result is reported as ERR_CONNECTION_TERMINATED.
            iReturn = SMPasscode(szPasscode, Me, 5, False)
            If (iReturn) Then Err.Raise(ERR_CONNECTION_TERMINATED)
        Else
            Err.Raise(ABORT_CONNECTION)
        End If

        ConnectToPanel = 0
L0:
        On Error Resume Next
        Exit Function
L1:
        ConnectToPanel = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ConnectToPanel()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
    End Function

    ''' <summary>
    ''' Replaces gCommControl with a new modem or network object set up for CommControl, then runs
    ''' the stages BtnClick selects. On failure the connection is marked down and disconnected.
    ''' Unless an abort is pending, the form is also hidden.
    ''' </summary>
    Private Sub PerformConnection(ByRef CommControl As eControlType, ByRef BtnClick As eButtonType, ByRef bRemote As Boolean)
        On Error GoTo L1
        Dim cmTemp As Object, iReturn As Integer

        ' The old comm object is disconnected and finalized before a new one is built.
        If gCommControl IsNot Nothing Then
            gCommControl.ControlDisconnect(Nothing, True)
            gCommControl.CallFinalizeMethod()
        End If

        gSettings.Remote = bRemote
        m_CurrControl = CommControl

        Select Case CommControl
            Case eControlType.ctAutomatic, eControlType.ctCallerID
                cmTemp = New clsModem
                With cmTemp
                    .BaudRate = cmbBaudRate.Text
                    .CommPort = txtComPort.Text
                    .PreDialInit = txtInitString.Text
                    .DataPhone = txtDataPhone.Text
                End With
            ' Manual dial gets an empty phone number; its other settings match the automatic case.
            Case eControlType.ctManualDial
                cmTemp = New clsModem
                With cmTemp
                    .BaudRate = cmbBaudRate.Text
                    .CommPort = txtComPort.Text
                    .PreDialInit = txtInitString.Text
                    .DataPhone = ""
                End With
            Case eControlType.ctModemDial, eControlType.ctVoicemail
                cmTemp = New clsModem
                With cmTemp
                    .BaudRate = cmbBaudRate.Text
                    .CommPort = txtComPort.Text
                    .PreDialInit = txtInitString.Text
                    .DataPhone = txtDataPhone.Text
                End With
            ' Direct sets no phone number and appends "X1" to the user's init string.
            Case eControlType.ctDirect
                cmTemp = New clsModem
                With cmTemp
                    .BaudRate = cmbBaudRate.Text
                    .CommPort = txtComPort.Text
                    .PreDialInit = txtInitString.Text & "X1"
                End With

            Case eControlType.ctNetwork
                cmTemp = New clsNetwork
                With cmTemp
                    ' gValidIp was filled by CheckIP just before cmdConnect_Click calls this.
                    .RemoteHost = gValidIp
                    .RemotePort = txtRemotePort.Text
                End With
        End Select

        gCommControl = cmTemp
        gCommControl.Remote = bRemote

        ' Answer types prepare and initialize, then ConnectToPanel(True) answers and sends the
        ' passcode. Connect types run all three stages and send the passcode unless the object's
        ' Name is string 1356. Modem-dial connect runs all stages and leaves the passcode to
        ' cmdModemdial_Click. Direct only prepares the port before sending the passcode.
        Select Case BtnClick
            Case eButtonType.btDataAnswer, eButtonType.btNetAnswer
                iReturn = CommConnection(True, True, True, False)
                If iReturn Then Err.Raise(iReturn)

                iReturn = ConnectToPanel(True)
                If iReturn Then Err.Raise(iReturn)
            Case eButtonType.btDataConnect, eButtonType.btNetConnect, eButtonType.btEnhancedDirect
                iReturn = CommConnection(False, True, True, True)
                If iReturn Then Err.Raise(iReturn)

                If gCommControl.Name <> GetMultiString(1356) Then
                    iReturn = ConnectToPanel(False)
                    If iReturn Then Err.Raise(iReturn)
                End If
            'Connects only for a modem connection
            Case eButtonType.btModemDialConnect
                iReturn = CommConnection(False, True, True, True)
                If iReturn Then Err.Raise(iReturn)
            Case eButtonType.btDirect
                iReturn = CommConnection(False, True, False, False)
                If iReturn Then Err.Raise(iReturn)
                iReturn = ConnectToPanel(False)
                If iReturn Then Err.Raise(iReturn)
        End Select

        'Normal Exit....Yippee!
L0:
        ' Shared exit for success and errors. The failure cleanup below runs when the last step's
        ' result was nonzero.
        On Error Resume Next
        cmTemp = Nothing


        'Config->connection failed
        If iReturn Then gCommControl.Connected = False

        'Error recovery code here.
        If iReturn Then
            Disconnect(0, &H30, 5)
            'Gotta make sure we are not trying to logoff....
            If gCommControl.AbortPending = False Then
                Me.Hide()
            End If
        End If
        Exit Sub

L1:
        ' When the link is marked connected, the error number goes to lErrNumber and no message
        ' box is shown. Otherwise the error is shown to the user.
        If gCommControl.Connected Then lErrNumber = Err.Number 'so we don't call Disconnect More than once
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "PerformConnection()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            If Not gCommControl.Connected Then .MsgBox_Renamed()
            .LogError()
            .Clear()
        End With
        Resume L0
    End Sub


    ''' <summary>
    ''' Resets the retry count and returns when the caption reads string 136; otherwise it only
    ''' stops tmrNetAnswer. VBLM_SetProperties hides this button at load.
    ''' </summary>
    Private Sub cmdAnswer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnswer.Click
        On Error GoTo L1
        m_iRetryCount = 0
        If cmdAnswer.Text = GetMultiString(136) Then
            Exit Sub
        End If
        tmrNetAnswer.Enabled = False

L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdAnswer_Click", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Runs PerformConnection for the current type, always as a remote connection. Modem dial uses
    ''' the modem-dial stages, and every other non-network type uses the data-connect stages.
    ''' Network first checks the port range and resolves the host, so gValidIp is current.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConnect.Click
        On Error GoTo L1
        'port of function to invoke stuff here...

        m_iRetryCount = 0

        Select Case m_CurrControl
            Case eControlType.ctAutomatic
                PerformConnection(eControlType.ctAutomatic, eButtonType.btDataConnect, True)
            Case eControlType.ctCallerID
                PerformConnection(eControlType.ctCallerID, eButtonType.btDataConnect, True)
            Case eControlType.ctManualDial
                PerformConnection(eControlType.ctManualDial, eButtonType.btDataConnect, True)
            Case eControlType.ctModemDial
                PerformConnection(eControlType.ctModemDial, eButtonType.btModemDialConnect, True)
            Case eControlType.ctDirect
                PerformConnection(eControlType.ctDirect, eButtonType.btDataConnect, True)
            Case eControlType.ctVoicemail
                PerformConnection(eControlType.ctVoicemail, eButtonType.btDataConnect, True)
            Case eControlType.ctNetwork
                If Not (RAMV.GlobalSettings.CUtility.IsNumberWithinRange(txtRemotePort.Text, 1024, 65535)) Then
                    MsgBox(GetMultiString(2025), , GetMultiString(449))
                Else
                    If CheckIP() <> 0 Then Err.Raise(ERR_INVALIDHOST)
                    PerformConnection(eControlType.ctNetwork, eButtonType.btNetConnect, True)
                End If
        End Select

L0:
        On Error Resume Next
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdConnect_Click()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Resolves txtRemoteHost into gValidIp and returns 0, or logs and returns the error number.
    ''' Text that parses as an IP address is used as typed. Any other text is looked up through DNS
    ''' and the first address returned is taken, which may be IPv4 or IPv6. A lookup with no
    ''' addresses raises at AddressList(0), and gValidIp keeps its old value.
    ''' </summary>
    Private Function CheckIP(Optional ByVal bAllowName As Boolean = True) As Integer
        On Error GoTo L1

        Dim IpAddr As System.Net.IPAddress = Nothing
        Dim lReturn As Long
        Dim bIssue As Boolean
        Dim HostEntry As System.Net.IPHostEntry
        ' A failure to flush the cache is ignored.
        On Error Resume Next
        lReturn = DnsFlushResolverCache()

        On Error GoTo L1
        bIssue = System.Net.IPAddress.TryParse(txtRemoteHost.Text, IpAddr)
        If bIssue = True Then
            gValidIp = txtRemoteHost.Text
        Else
            HostEntry = System.Net.Dns.GetHostEntry(txtRemoteHost.Text)
            gValidIp = HostEntry.AddressList(0).ToString()
        End If

L0:
        On Error Resume Next
        Exit Function
L1:
        CheckIP = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CheckIP()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
    End Function

    Private Function CheckRevision(ByVal szRevision As String) As Object
        On Error GoTo L1
        Dim szTemp As String
        Dim ParsedStr(2) As String
        Dim v1 As String, v2 As String

        If szRevision = "" Then
            Exit Function
        End If

        ParsedStr = szRevision.Split(CChar("."))

        If ParsedStr.Length > 1 Then
            v1 = ParsedStr(0)
            v2 = ParsedStr(1)
        Else
            v1 = szRevision
            v2 = 0
        End If

        If Convert.ToDouble(v1) < 3 Then
            If Convert.ToDouble(v2) < 9 Then
                szTemp = GetMultiString(1974)
                szTemp = ReplaceVariable(szTemp, "PANEL_REV", szRevision)
                MsgBox(szTemp, , GetMultiString(263))
            End If
        End If
L0:
        On Error Resume Next

        Exit Function
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CheckRevision", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume L0
        Resume
    End Function

#Region "Class Code"

    ''' <summary>
    ''' Sets the localized captions and hides Answer and the retry label. It sets tmrDelay to a 1000
    ''' ms interval, so gCurrTime counts down in seconds. An error on any line is ignored.
    ''' </summary>
    Private Sub VBLM_SetProperties()
        On Error Resume Next


        cmdTestPanel.Text = GetMultiString(134)
        cmdTestNetwork.Text = GetMultiString(135)
        cmdAnswer.Visible = False
        cmdCancel.Text = GetMultiString(125)
        cmdModemdial.Text = GetMultiString(1854)
        cmdConnect.Text = GetMultiString(137)

        lblPassCode.Text = GetMultiString(148)
        lblRemotePort.Text = GetMultiString(138)
        lblComPort.Text = GetMultiString(139)
        lblBaudRate.Text = GetMultiString(140)
        lblConnect.Text = GetMultiString(141)

        lblNetRing.Text = GetMultiString(142)
        lblInitString.Text = GetMultiString(143)
        lblRemoteHost.Text = GetMultiString(144)
        lblStatus.Text = GetMultiString(145)
        lblPanelPhone.Text = GetMultiString(146)
        lblVoicePhone.Text = GetMultiString(147)

        lblRetryCount.Visible = False

        tmrDelay.Enabled = False
        gCurrTime = gDelayTime
        tmrDelay.Interval = 1000
        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Returns True when every character of the text occurs in the allowed set, compared
    ''' case-insensitively, and False at the first that does not. Empty text returns True. With the
    ''' port set, "12a" fails at its third character.
    ''' </summary>
    Private Function ValidateField(ByRef strValidateField As String, ByRef strAllowedChars As String) As Boolean
        Dim I As Short, intLen As Short

        intLen = Len(strValidateField)
        ValidateField = True    'Assume they hit the correct key

        For I = 1 To intLen
            If InStr(1, strAllowedChars, Mid(strValidateField, I, 1), CompareMethod.Text) = 0 Then
                ValidateField = False
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Clears the comm object's NetCallBack flag through late binding and reapplies the current
    ''' type's layout. If gCommControl is Nothing, the access raises and is logged.
    ''' </summary>
    Private Sub tmrNetAnswer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrNetAnswer.Tick
        On Error GoTo L1

        Dim cmTemp As Object = gCommControl
        cmTemp.NetCallBack = False

        cmbConnect_SelectedIndexChanged(cmbConnect, New System.EventArgs())
L0:
        On Error Resume Next
        cmTemp = Nothing
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "tmrNetAnswer_Timer", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
        Resume
    End Sub

#End Region
    ''' <summary>
    ''' Shows the retry countdown from string 2023 with its CURRENT, TOTAL and TIME values, then
    ''' decrements gCurrTime once per tick. At 0 the timer stops, the counter is reset to
    ''' gDelayTime, and the label is cleared after a two-second pause. Starting at 3, the label
    ''' shows 3, then 2, then 1.
    ''' </summary>
    Private Sub tmrDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelay.Tick
        Dim szTemp As String

        szTemp = GetMultiString(2023)
        szTemp = ReplaceVariable(szTemp, "CURRENT", CStr(gCurrRetry))
        szTemp = ReplaceVariable(szTemp, "TOTAL", CStr(gNumOfRetry))
        szTemp = ReplaceVariable(szTemp, "TIME", CStr(gCurrTime))
        lblRetryCount.Text = szTemp
        lblRetryCount.Refresh()

        gCurrTime = gCurrTime - 1

        If (gCurrTime = 0) Then
            tmrDelay.Enabled = False
            gCurrTime = gDelayTime
            System.Threading.Thread.Sleep(2000)
            lblRetryCount.Text = ""
        End If
    End Sub
#Region "Callback Code"
    ''' <summary>
    ''' Handles replies for this form and drives the handshake. Each case checks its reply and sends
    ''' the next request, in order: challenge, establish connection, passcode, version information,
    ''' authentication, DST status, panel time. The last case records success and closes the form.
    ''' Any error stores lErrNumber, is logged, and leads to one disconnect at L19.
    ''' </summary>
    Public Sub ResponseReceived(ByRef msg As clsMessage)
        ' These static locals keep their values between calls on this form. m_bModemConnect
        ' becomes True after a reply other than a ping or timeout, or after an acknowledged
        ' challenge, and from then on timeouts no longer flip gTwoFish. m_bIs_Answering makes the
        ' connected status lines appear only once.
        Static m_bModemConnect As Boolean
        Static m_bIs_Answering As Boolean
        Dim bConnect As Boolean 'Declare this as a boolean value in the Dim statement

        On Error GoTo L20
        ' Replies addressed to other forms are ignored.
        If msg.OwnerName <> Me.Name Then Exit Sub
        DebugPrint("Callback to " & Me.Name)

        Dim Data As Object = msg.Data
        ' A reply without data is treated as a terminated connection, which the handler ends with
        ' a disconnect.
        If IsNothing(Data) Then Err.Raise(ERR_CONNECTION_TERMINATED)
        Dim szTemp As String, iReturn As Integer
        Dim Msg_Name As String = msg.Name
        ' Client object for this reply; its RetryMax bounds the challenge retries below.
        Dim cmTemp As clsPanelMsg = GetGUIDObject(msg.ClientGUID)

        Select Case msg.Name
            Case "Test Comm Path Integrity"
                Dim iFirst As Short = -1, iLast As Short = -1
                Dim szString1 As String = ToString_Renamed(Data, iFirst, iLast)
                ' InStr = 1 means the reply starts with m_sPingResponse, which cmdTestPanel_Click
                ' sets. Any other text, except the timeout marker, is checked as an echo payload.
                If InStr(szString1, m_sPingResponse) = 1 Or szString1 = "TIMEOUT" Then
                    ' While an abort is pending, the reply is dropped with no further action.
                    If gCommControl.AbortPending Then Exit Sub
                    If szString1 = "TIMEOUT" Then
                        ' On a network link with encryption type 0 and before any real reply, a
                        ' timeout flips gTwoFish before the timeout status line is shown.
                        If m_CurrControl = eControlType.ctNetwork And gSettings.EncryptionType = 0 And m_bModemConnect = False Then
                            gTwoFish = Not (gTwoFish)
                        End If
                        szTemp = GetMultiString(1361)
                        AddStatus(szTemp)
                    End If
                Else : m_bModemConnect = True
                    ' bBadFlag stays True only when bytes 22 to 235 hold the values 0 to 213 in
                    ' order (Data(22) = 0, ..., Data(235) = 213). So True here means the echoed
                    ' pattern came back intact.
                    Dim bBadFlag As Boolean = True
                    Dim i As Short
                    For i = 0 To 213
                        If Not (Data(i + 22) = i) Then
                            bBadFlag = False
                        End If
                    Next i
                    If bBadFlag = True Then
                        AddStatus(m_sPingResponse)
                        System.Threading.Thread.Sleep(1000)
                        m_iRetryCount = m_iRetryCount + 1
                        ' After the fifth intact echo the test ends, the message queue is rebuilt
                        ' and count is reset. Before that, each intact echo sends one more test
                        ' request.
                        If m_iRetryCount > 4 Then
                            'Attempt to finish by clearing everything up.
                            'This piece of code is done by hand rather than by Cancel
                            'The ControlButtons mimics cmdCancel_Click
                            cmdModemdial.Visible = False
                            cmdModemdial.Enabled = False
                            ControlButtons(False, False)
                            txtPad.Text = ""
                            ControlButtons(True, False)
                            m_bPinging = False
                            cmdCancel.Text = GetMultiString(125)
                            cmbConnect_SelectedIndexChanged(cmbConnect, New System.EventArgs())

                            FQueue = Nothing
                            InitQueue()
                            count = 0
                        Else : iReturn = SMTestComm(Me, 5, False)
                            If iReturn Then Err.Raise(ERR_CONNECTION_TERMINATED)
                        End If
                    Else : szTemp = GetMultiString(1361)
                        AddStatus(szTemp)
                    End If

                End If
            Case "Get Challenge"
                ' cmModem is assigned for the network type. The retry path below reads its
                ' Connecting flag to choose between connecting again and answering again.
                Dim cmNet As clsNetwork, cmModem As Object
                Select Case m_CurrControl
                    Case eControlType.ctNetwork
                        cmNet = gCommControl
                        cmModem = cmNet
                End Select
                Dim iMin As Short = -1, iMax As Short = -1
                Dim szNewString As String = ToString_Renamed(Data, iMin, iMax)
                If gCommControl.AbortPending Then
                    Exit Sub
                ElseIf szNewString.Length > 14 Then
                    If Data(14) = ECommands.cmdAck Then
                        m_bModemConnect = True
                        Dim sChallenge1 As String = Data(22) & Data(23) & Data(24) & Data(25)
                        Dim sChallenge2 As String = ChallengeDescAlgo(Data(22), Data(23), Data(24), Data(25))
                        iReturn = SMEstablishConnection(sChallenge2, Me, 9, False)
                        Exit Sub
                    ElseIf Data(16) = &H2F Then  ' Invalid ASCII
                        m_iRetryCount = m_iRetryCount + 1
                        szTemp = GetMultiString(280)
                        szTemp = ReplaceVariable(szTemp, "MAX", CStr(m_iRetryCount))
                        AddLogEntry(szTemp, Nothing)
                        szTemp = GetMultiString(1976)
                        AddStatus(szTemp)
                        Err.Raise(ERR_ACCESS_DENIED)
                    End If
                ElseIf szNewString = "TIMEOUT" Then
                Else : Exit Sub
                End If
                ' Each timeout or unrecognised long reply counts as a retry. With a RetryMax of 3,
                ' the fourth retry raises ERR_TIMEOUT after logging; earlier ones connect or
                ' answer again.
                m_iRetryCount = m_iRetryCount + 1
                If m_iRetryCount > cmTemp.RetryMax Then
                    szTemp = GetMultiString(280)
                    szTemp = ReplaceVariable(szTemp, "MAX", CStr(cmTemp.RetryMax))
                    AddLogEntry(szTemp, Nothing)
                    szTemp = GetMultiString(1359)
                    AddStatus(szTemp)
                    Err.Raise(ERR_TIMEOUT)
                Else
                    If m_CurrControl = eControlType.ctNetwork And gSettings.EncryptionType = 0 And m_bModemConnect = False Then
                        gTwoFish = Not (gTwoFish)
                    End If
                    DebugPrint("Retry " & CStr(m_iRetryCount))
                    If cmModem.Connecting Then
                        iReturn = gCommControl.Connect(Me, False)
                    Else
                        iReturn = gCommControl.Answer(Me, False)
                    End If
                    If iReturn Then Err.Raise(iReturn)
                End If
            Case "Establish Connection"
                ' Only an acknowledged reply continues. During a test a comm test request is sent;
                ' otherwise the passcode is sent, padded as in ConnectToPanel.
                If Data(14) = ECommands.cmdAck Then
                    If m_bPinging Then
                        iReturn = SMTestComm(Me, 5, False)
                        If iReturn Then Err.Raise(ERR_CONNECTION_TERMINATED)
                    Else
                        If Not m_bIs_Answering Then
                            m_bIs_Answering = True
                            szTemp = GetMultiString(314)
                            AddStatus(szTemp)
                            szTemp = GetMultiString(361)
                            AddStatus(szTemp)
                            ' For the type at combo position 2, this locks all buttons, Cancel
                            ' included.
                            If cmbConnect.Text = GetMultiString(1830) Then
                                ControlButtons(False, False)
                            End If
                        End If
                        Dim sPasscode As String = New String("0", 6)
                        Mid(sPasscode, 1, Len(txtPassCode.Text)) = Mid(txtPassCode.Text, 1, 6)
                        iReturn = SMPasscode(sPasscode, Me, 5, False)
                        If (iReturn) Then Err.Raise(ERR_CONNECTION_TERMINATED)
                    End If
                End If
            Case "Passcode Verification"
                ' Connected is set as soon as this reply arrives, before its result is checked.
                gCommControl.Connected = True
                ' An ack reports success and requests version information. Byte 15 = &H24 raises
                ' ERR_INVALID_PASSCODE, byte 16 = &H2F raises ERR_ACCESS_DENIED, and anything else
                ' raises ERR_CONNECTION_TERMINATED.
                If Data(14) = ECommands.cmdAck Then
                    szTemp = GetMultiString(159)
                    AddStatus(szTemp)
                    szTemp = GetMultiString(160)
                    AddStatus(szTemp)
                    iReturn = SMGetVerInfo(Me, 5, False)
                ElseIf Data(15) = &H24 Then ' PASSCODE_RESYNC
                    Err.Raise(ERR_INVALID_PASSCODE)
                ElseIf Data(16) = &H2F Then  ' Invalid ASCII
                    szTemp = GetMultiString(280)
                    szTemp = ReplaceVariable(szTemp, "MAX", CStr(m_iRetryCount))
                    AddLogEntry(szTemp, Nothing)
                    szTemp = GetMultiString(1976)
                    AddStatus(szTemp)
                    Err.Raise(ERR_ACCESS_DENIED)
                Else : Err.Raise(ERR_CONNECTION_TERMINATED)
                End If
            Case "Get Version Information"
                Dim iBytes As Integer
                ' The revision text is built from bytes 22 and 23 as decimal parts joined by dots.
                ' Bytes 24 and 25 are then joined digit-wise as one number, so bytes 2, 7, 1, 5
                ' give "2.7.15".
                gPnlRevision = ""
                For iCounter As Short = 22 To 23
                    iBytes = Data(iCounter)
                    If (gPnlRevision = "") Then
                        gPnlRevision = CStr(iBytes)
                    Else
                        gPnlRevision = gPnlRevision & "." & CStr(iBytes)
                    End If
                Next
                iBytes = Data(24) & Data(25)
                gPnlRevision = gPnlRevision & "." & CStr(iBytes)

                ' Byte 44 in hex must equal the product ID in settings; for example, 26 gives
                ' "1A". A mismatch raises ERR_BADPANEL_TYPES.
                If Hex(Data(44)) <> gSettings.ProductID Then
                    Err.Raise(ERR_BADPANEL_TYPES)
                End If

                szTemp = GetMultiString(161)
                szTemp = ReplaceVariable(szTemp, "ROM_REV", gPnlRevision)
                AddStatus(szTemp)

                ' Panel Revision Check  ---------------------------------- 
                CheckRevision(gPnlRevision)

                MakeCallback("GET_REV", gPnlRevision, Nothing)

                ' Holds bytes 22 to 25 as decimal text padded to two digits, so 2 becomes "02".
                ' PIF parameters 2 and 3 get the first two values, and parameter 4 gets the last
                ' two joined.
                Dim lOutVal(3) As String
                For iCounter As Short = 22 To 25
                    If Len(CStr(Data(iCounter))) < 2 Then
                        lOutVal(iCounter - 22) = "0" & Data(iCounter)
                    Else
                        lOutVal(iCounter - 22) = Data(iCounter)
                    End If
                Next iCounter

                gPIF.SetParam(0, 0, 2, lOutVal(0))
                gPIF.SetParam(0, 0, 3, lOutVal(1))
                gPIF.SetParam(0, 0, 4, lOutVal(2) & lOutVal(3))
                Dim szData As String
                ' Groups bytes 26–29, 30–33, 34–37 and 38–41 into PIF parameters 6, 7, 8 and 9 via
                ' (iCounter - 2) / 4. Each parameter is four two-digit parts, so bytes 1, 2, 10,
                ' 20 give "01021020".
                For iCounter As Short = 26 To 38 Step 4
                    szData = ""
                    For I As Short = 0 To 3
                        If (Len(CStr(Data(iCounter + I))) < 2) Then
                            szData = szData & "0" & Data(iCounter + I)
                        Else
                            szData = szData & Data(iCounter + I)
                        End If
                    Next
                    gPIF.SetParam(0, 0, (iCounter - 2) / 4, szData)
                Next iCounter

                ' Saves the updated PIF data and reloads it before requesting authentication.
                gPIF.SavePIF(gPIF.Datfile)
                gPIF.LoadPIF(gPIF.Datfile)
                iReturn = SMAuthenticated(Me, 5, False)
                If (iReturn) Then Err.Raise(ERR_CONNECTION_TERMINATED)
            Case "RPS Authenticated"
                If Data(14) <> ECommands.cmdAck Then Err.Raise(ERR_CONNECTION_TERMINATED)
                iReturn = GetDSTStatus(Me, 5, False)
            Case "DST Status"
                ' The queue's heartbeat and diagnostic refresh are enabled before the reply is
                ' checked.
                FQueue.HeartbeatEnabled(True)
                FQueue.DiagRefreshEnabled(True)
                FQueue.Disconnecting = False
                If (Data(14) = ECommands.cmdAck) Then
                    'if the DST is on...
                    If Data(22) = &HFF Then
                        panel_DST = 1
                    Else : panel_DST = &H0
                    End If
                Else : Err.Raise(ERR_CONNECTION_TERMINATED)
                End If
                iReturn = SMGetPanelMinUTC(Me, 5, False)
                If iReturn Then Err.Raise(ERR_CONNECTION_TERMINATED)
            Case "GetPanelMinUTC"   'RemoteLink 5 Support (Get Panel date and time)

                If Data(14) = ECommands.cmdAck Then
                    ' The two bytes read as hex digits form one number, so &H12 and &H34 give
                    ' &H1234, and &H7777 sets both first-session flags. Otherwise pMFU takes that
                    ' number and is then replaced by PIF parameter 57, negated when parameter 58
                    ' is nonzero. For example, parameter 57 = 30 and parameter 58 = 1 give -30.
                    If Val("&H" & Hex(Data(22)) & Hex(Data(23))) = &H7777 Then
                        bFirstSession = True
                        bFirstSessionHistory = True
                    Else : bFirstSession = False
                        pMFU = Val("&H" & Hex(Data(22)) & Hex(Data(23)))
                        Dim MFU_Sign As Object
                        Dim Value As Object
                        Call gPIF.GetParam(58, 0, 1, Value)
                        Call gPIF.GetParam(57, 0, 1, MFU_Sign)
                        If Value <> 0 Then _
                            MFU_Sign = -(MFU_Sign)
                        If pMFU <> MFU_Sign Then _
                             pMFU = MFU_Sign
                    End If
                Else : Err.Raise(ERR_CONNECTION_TERMINATED)
                End If
                ' The final step records success and closes the form, which lets Display return.
                m_iStatus = 1
                Me.Close()
        End Select

L19:
        On Error Resume Next
        ' Only the error handler sets bConnect, so a failed step is disconnected exactly once.
        If bConnect Then
            Disconnect(0, &H30, 5)
        End If
        Exit Sub
L20: ' ERROR HANDLER
        lErrNumber = Err.Number
        bConnect = True
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L19
        Resume
    End Sub
#End Region

End Class
