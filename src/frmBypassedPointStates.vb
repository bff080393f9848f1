' Runs a modal dialog in which the user picks whether a zone is bypassed or unbypassed, and
' returns that choice through ByRef arguments. The caller passes the current value, and the zone
' name in Options(0), to Display. Display preselects a radio button, shows the form modally and
' waits for OK or Cancel to hide it. After OK, it decodes the checked button's Tag. The Load
' handler sets the fonts, the localized captions and those tags, then restores Display's title.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmBypassedPointStates
    Inherits System.Windows.Forms.Form
    Private Shared m_vb6FormDefInstance As frmBypassedPointStates
    Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Set by the OK and Cancel handlers; Display copies the selection back only when this equals
	''' OK.
	''' </summary>
	Private m_iStatus As Short
	''' <summary>
	''' Load runs VBLM_SetProperties, which replaces Me.Text with a generic caption, so the
	''' zone-specific title is kept here and put back afterwards.
	''' </summary>
	Private m_sTitle As String
	Private Enum eStatus
		OK = 1
		CancelData = 2
	End Enum

    Const mcMODULE_NAME As String = "frmBypassedPointStates"

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' Set only while the DefInstance getter is constructing, so that instance becomes the
            ' shared default.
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
        FormsCollection.FormsList.Add(Me)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmBypassedPointStates
        Get
            ' A disposed form cannot be shown again, so a fresh default instance is built in that
            ' case.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBypassedPointStates()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBypassedPointStates)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ParamArray Options() As Object) As Integer

        On Error GoTo ErrorHandler

        Dim i As Short
        Dim iBegin As Short
        Dim iEnd As Short
        Dim sTitle As String

        'Get state label(s)
        sTitle = GetMultiString(1845) 'Set Zone *ZONE* Bypass State
        sTitle = ReplaceVariable(sTitle, "ZONE", Options(0))

        ' A Value of 1 checks Bypass (index 0) and 0 checks Unbypass (index 1). Any other value,
        ' such as 2, clears both buttons, so OK then leaves Value and DisplayValue unchanged.
        optStates(0).Checked = Val(Value) = 1
        optStates(1).Checked = Val(Value) = 0

        m_sTitle = sTitle
        Me.Text = sTitle

        Me.ShowDialog()

        If m_iStatus = eStatus.OK Then

            'Find which state was selected
            iBegin = optStates.LBound
            iEnd = optStates.UBound
            For i = iBegin To iEnd
                If optStates(i).Checked Then
                    'Get state value and State's label
                    Value = CShort(Mid(optStates(i).Tag, 1, 1))
                    DisplayValue = Mid(optStates(i).Tag, 3)
                    Exit For
                End If
            Next i
        End If

        On Error GoTo 0
        ' Success returns 0 and falls through into the shared cleanup that closes the form.
        Display = 0

Err_Renamed:

        On Error Resume Next
        Me.Close()
        Exit Function

ErrorHandler:

        ' On failure, the error number is returned and logged, and Resume jumps back to the
        ' cleanup.
        Display = Err.Number
        With gErrObj
            .Add(Err.Number, , , , Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume Err_Renamed
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Return nothing
        m_iStatus = eStatus.CancelData
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        'Return currently selected value

        m_iStatus = eStatus.OK
        Me.Hide()
    End Sub
	
    Private Sub frmBypassedPointStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim oLocalFont As New RPSFont.clsFont

        oLocalFont.SetFont(Me.Controls)
        Call VBLM_SetProperties()
        If Len(m_sTitle) > 0 Then Me.Text = m_sTitle

        ' Centers the form on the primary screen at half of (screen size minus form size),
        ' computed in twips; only the location changes.
        Call Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.Location)

        Me.Icon = New System.Drawing.Icon(App_Icon)

    End Sub
	
	Private Sub VBLM_SetProperties()
		
		' A failed string lookup is skipped, leaving that caption or tag as it was.
		On Error Resume Next
		
		Me.Text = GetMultiString(1022) 'Set Zone Bypass State
		Frame1.Text = GetMultiString(1023) 'Zone Bypass States
        optStates(1).Text = GetMultiString(1024) 'Unbypass Zone
        optStates(1).Tag = "0," & GetMultiString(1498) 'Unbypass Zone
        optStates(0).Text = GetMultiString(1025) 'Bypass Zone
		optStates(0).Tag = "1," & GetMultiString(132) 'Bypass Zone
		cmdCancel.Text = GetMultiString(125) 'Cancel
		cmdOk.Text = GetMultiString(124) 'OK
		Label1.Text = GetMultiString(117)
		
		On Error GoTo 0
		
	End Sub
End Class
