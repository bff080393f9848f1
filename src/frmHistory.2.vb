' Partial form that keeps one shared default instance, joins the shared forms list and registers
' itself through AddGUIDObject when built, and wires its close and button handlers. On load it
' applies fonts and properties, sets the icon, centres itself on the primary screen and sets its
' status field to 2.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmHistory
    Inherits System.Windows.Forms.Form

#Region "WindowsAPIAreaStartfrmHistory"
    '================================================================================
    '  Windows 32 API Declares
    '================================================================================
#End Region

#Region "PrivateDeclareAreaStartfrmHistory"
    '================================================================================
    '  Private Declares
    '================================================================================

#End Region

    Public Sub New()
        MyBase.New()
        ' The first instance becomes the default only if it is built through DefInstance, which
        ' raises the flag, or if this form's type declares the program's entry point; any
        ' reflection failure is ignored.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
        FormsCollection.FormsList.Add(Me)
        Form_Initialize_Renamed()
        AddHandler Me.Closed, AddressOf frmHistory_Closed
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
        AddHandler cmdCancel.Click, AddressOf cmdCancel_Click
    End Sub

#Region "Upgrade Support "
	Public Shared Property DefInstance() As frmHistory
		Get
			' A disposed default is replaced, so a closed form is rebuilt on next access; the flag
			' is cleared right after construction.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmHistory()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 

    Private Sub Form_Initialize_Renamed()
        AddGUIDObject(Me)
    End Sub

    Private Sub frmHistory_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim VBFontsLoaded As RPSFont.clsFont
        VBFontsLoaded = New RPSFont.clsFont
        VBFontsLoaded.SetFont(Me.Controls)

        Call VBLM_SetProperties()

        Me.Icon = New System.Drawing.Icon(App_Icon)

        ' Centres the form with a round trip through twips; e.g. a 1920-pixel-wide screen and a
        ' 400-pixel form give X = 760. Only X and Y are applied, so the size stays as designed.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        ' Status is set to 2 after fonts, properties, icon and position are done.
        m_iStatus = 2

    End Sub

    Private Sub optAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAll.CheckedChanged
        If (eventSender.Checked) Then
        End If
    End Sub

End Class
