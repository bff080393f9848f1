' Collects communication settings (COM port, data and voice phone numbers, modem init string and
' passcode) and checks each edit as it is typed. Every change handler ends by calling CanIConnect,
' so that routine is re-run whenever a field changes. The form keeps a VB6-style shared default
' instance, and several handlers read that instance's IsInitializing flag to ignore TextChanged
' events raised while InitializeComponent fills in the controls. The passcode is copied to
' gPassCode and to frmMsgQueue on each edit.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_CommEz200.modGlobals
Imports MsgQ

Friend Class frmCommInterface
	
	Const mcMODULE_NAME As String = "frmCommInterface"
	Const STR_PHONE_CHARS As String = "1234567890#*,;ATA"
	Const STR_CODE_CHARS As String = "1234567890ABCDEF"
	''' <summary>
	''' Digits only, used by txtComPort_TextChanged to reject any non-digit character in the port
	''' number.
	''' </summary>
	Const STR_PORT_CHARS As String = "1234567890"
	
	Private m_IsInitializing As Boolean = True
	Private Shared m_vb6FormDefInstance As frmCommInterface
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' The numeric values do not follow the rates: br300 is 2, placed between br2400 (1) and br4800
	''' (3).
	''' </summary>
	Private Enum eBaudRate
		br1200 = 0
		br2400
		br300
		br4800
		br9600
		br14400
	End Enum
	
	Dim m_iStatus As Short
	Dim m_iModemBaud As eBaudRate
	Dim m_iDirectBaud As eBaudRate
	Dim m_sPingResponse As String
    Dim m_bPinging As Boolean
	Dim m_iRetryCount As Short
	Dim m_CurrControl As eControlType
	Public szGUID As String
    Dim m_bIsCancel As Boolean
	
    ''' <summary>
    ''' ctAutomatic is given 0 explicitly although declared last; the others count up from
    ''' ctManualDial = 1 to ctCallerID = 6.
    ''' </summary>
    Private Enum eControlType
        ctManualDial = 1
        ctModemDial
        ctDirect
        ctVoicemail
        ctNetwork
        ctCallerID
        ctAutomatic = 0
    End Enum

    Private Enum eButtonType
        btDataAnswer
        btNetAnswer
        btDataConnect
        btNetConnect
        btDirect
        btEnhancedDirect
        btModemDialConnect
    End Enum

    Public Sub New()
        MyBase.New()
        ' A new form becomes the default instance only if none exists yet, and then only when
        ' DefInstance is creating it or when this form type declares the assembly's entry point;
        ' the Try swallows any failure in that entry-point lookup.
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
        ' The flag is set on the default instance, not necessarily on Me, and the TextChanged
        ' handlers test DefInstance.IsInitializing for the same reason.
        DefInstance.IsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        DefInstance.IsInitializing = False
        FormsCollection.FormsList.Add(Me)
        Form_Initialize_Renamed()
        AddHandler Me.Closed, AddressOf frmCommInterface_Closed
        AddHandler cmdModemdial.Click, AddressOf cmdModemdial_Click
        AddHandler cmdTestPanel.Click, AddressOf cmdTestPanel_Click
        AddHandler cmdTestNetwork.Click, AddressOf cmdTestNetwork_Click
        AddHandler txtRemotePort.TextChanged, AddressOf txtRemotePort_TextChanged
        AddHandler cmbBaudRate.SelectedIndexChanged, AddressOf cmbBaudRate_SelectedIndexChanged
        AddHandler cmbConnect.SelectedIndexChanged, AddressOf cmbConnect_SelectedIndexChanged
        AddHandler txtRemoteHost.TextChanged, AddressOf txtRemoteHost_TextChanged
        AddHandler cmdAnswer.Click, AddressOf cmdAnswer_Click
        AddHandler cmdCancel.Click, AddressOf cmdCancel_Click
        AddHandler cmdConnect.Click, AddressOf cmdConnect_Click
        AddHandler tmrNetAnswer.Tick, AddressOf tmrNetAnswer_Tick
    End Sub

    Public Property IsInitializing() As Boolean
        Get
            IsInitializing = m_IsInitializing
        End Get
        Set(ByVal Value As Boolean)
            m_IsInitializing = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily recreates the form if it was never made or has been disposed;
    ''' m_InitializingDefInstance is raised around New so the constructor adopts the new object as
    ''' the default.
    ''' </summary>
    Public Shared Property DefInstance() As frmCommInterface
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCommInterface()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCommInterface)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub Form_Initialize_Renamed()
        Dim vobj As Object = Me
        AddGUIDObject(vobj)
    End Sub

	
	Private Sub frmCommInterface_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim cFont As New RPSFont.clsFont
        cFont.SetFont(Me.Controls)
		
		VBLM_SetProperties()
		
		' Centres the form on the primary screen and changes only X and Y. For example, a
		' 1024-pixel-wide screen and a 400-pixel form give a left edge of (1024 - 400) / 2 = 312,
		' apart from twip rounding.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        Me.Icon = New System.Drawing.Icon(App_Icon)
    End Sub
	
    '=================================================================================
    ' txtComPort - verify that typed keys are valid
    '=================================================================================

    Private Sub txtComPort_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComPort.TextChanged
        ' On a bad character the last character is dropped, on the assumption that it was the one
        ' just typed. Assigning Text raises TextChanged again, which re-checks the shorter string.
        If ValidateField((txtComPort.Text), (STR_PORT_CHARS)) = False Then
            Call Beep()
            txtComPort.Text = Mid(txtComPort.Text, 1, Len(txtComPort.Text) - 1)
        Else
            If IsNumeric(txtComPort.Text) Then
                ' Caps the port at 16: typing "1" then "7" gives 17, so the text falls back to
                ' "1".
                If CDbl(txtComPort.Text) > 16 Then
                    Call Beep()
                    txtComPort.Text = Mid(txtComPort.Text, 1, Len(txtComPort.Text) - 1)
                End If
            End If
        End If

        ' Setting Text moves the caret to the start, so it is put back at the end for continued
        ' typing.
        txtComPort.SelectionStart = Len(txtComPort.Text)

        CanIConnect()
    End Sub
	
    Private Sub txtInitString_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInitString.TextChanged
        ' Ignores changes made while the designer code loads the initial text.
        If DefInstance.IsInitializing Then
            Exit Sub
        End If
        CanIConnect()
    End Sub
	
	
	Private Sub txtDataPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDataPhone.TextChanged
        CanIConnect()
    End Sub
	
	Private Sub txtVoicePhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVoicePhone.TextChanged
        If DefInstance.IsInitializing Then
            Exit Sub
        End If
        CanIConnect()
    End Sub
	
    Private Sub txtPassCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.TextChanged
        If DefInstance.IsInitializing Then
            Exit Sub
        End If
        ' Both copies are updated before CanIConnect runs, so that call sees the new passcode.
        gPassCode = txtPassCode.Text
        frmMsgQueue.Passcode = gPassCode
        CanIConnect()
    End Sub
	
	Private Sub txtPassCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.Enter
		' Selects the whole passcode on entry, so typing replaces it instead of appending to it.
		txtPassCode.SelectionStart = 0
		txtPassCode.SelectionLength = Len(txtPassCode.Text)
	End Sub
	
	Private Sub txtPassCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPassCode.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' The mask is reapplied on every keypress and again on Leave.
		txtPassCode.PasswordChar = "*"
		
		' A key whose code is 0 is marked handled, so it never reaches the text box.
		If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
	
	Private Sub txtPassCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassCode.Leave
		txtPassCode.PasswordChar = "*"
	End Sub
	
	''' <summary>
	''' Checks each character of the field against the allowed set and stops at the first miss. The
	''' comparison is case-insensitive, so "a" passes against "ABCDEF". An empty field returns True.
	''' </summary>
	Private Function ValidateField(ByRef strValidateField As String, ByRef strAllowedChars As String) As Boolean
		Dim iLoop As Short
		Dim iFieldLength As Short
		
		iFieldLength = Len(strValidateField)
		ValidateField = True
		
		For iLoop = 1 To iFieldLength
			If InStr(1, strAllowedChars, Mid(strValidateField, iLoop, 1), CompareMethod.Text) = 0 Then
				ValidateField = False
				Exit For
			End If
		Next iLoop
	End Function
End Class
