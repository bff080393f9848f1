Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmInactivityDisconnect
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmInactivityDisconnect
    Private Shared m_InitializingDefInstance As Boolean

    Private Const mcMODULE_NAME As String = "frmInactivityDisconnect"

    Private m_iStatus As Short
    Private MAXTIME As Short

    ''' <summary>
    ''' The default instance is set here only while DefInstance is creating the form, or when this
    ''' form's type declares the assembly entry point. Any reflection error is swallowed and the
    ''' default instance is left unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
        ' Each new instance, default or not, is added to the shared forms list after its controls
        ' are built.
        FormsCollection.FormsList.Add(Me)
    End Sub

    Public Shared Property DefInstance() As frmInactivityDisconnect
        Get
            ' A new form is built when none exists or the old one was disposed. The flag is raised
            ' around construction so that the constructor stores the new form as the default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmInactivityDisconnect
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmInactivityDisconnect)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Hiding rather than closing keeps the form alive, so its status code can still be read after
    ''' the dialog disappears.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_iStatus = 6
        Me.Hide()
    End Sub

    ''' <summary>
    ''' This sets a different status code from Cancel, then hides the form in the same way.
    ''' </summary>
    Private Sub cmdDisconnectNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisconnectNow.Click
        m_iStatus = 3
        Me.Hide()
    End Sub

    Private Sub frmInactivityDisconnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' The shared open flag is cleared only on a real close, not when a button merely hides the
        ' form.
        gInactivityFormOpen = False
    End Sub

    Private Sub frmInactivityDisconnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' The form is pushed to topmost each time it is activated, so it stays above other
        ' windows.
        set_top_most(Me, -1)
    End Sub

    ''' <summary>
    ''' Fonts and localized properties are applied first. The form is then centered on the primary
    ''' screen using (screen − form) / 2: with a 1920 px screen and a 400 px form, X = 760. Width
    ''' and height are not changed.
    ''' </summary>
    Private Sub frmInactivityDisconnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Font As New RPSFont.clsFont
        Font.SetFont(Controls)
        VBLM_SetProperties()

        ' Set Form Location
        Me.SetBounds( _
            CInt(Support.TwipsToPixelsX((Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Support.PixelsToTwipsX(Me.Width)) / 2)), _
            CInt(Support.TwipsToPixelsY((Support.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - Support.PixelsToTwipsY(Me.Height)) / 2)), _
            0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        Me.Icon = New System.Drawing.Icon(App_Icon)
    End Sub

    Private Sub lblMessage_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblMessage.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = Support.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = Support.PixelsToTwipsY(eventArgs.Y)
        ' The label shows the countdown bar's current value, padded with trailing spaces.
        lblMessage.Text = pbCountDown.Value & "                "
    End Sub

    Private Sub pbCountDown_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxComctlLib.IProgressBarEvents_MouseMoveEvent) Handles pbCountDown.MouseMoveEvent
        lblMessage.Text = pbCountDown.Value & "                "
    End Sub

End Class
