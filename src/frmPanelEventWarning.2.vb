' Shows a warning dialog that offers three choices: hang up, ignore or continue. Each choice
' writes a code to gUsersChoiceRet, sets mStatus to 1 and closes the form. Clicking a label does
' the same as clicking its button, and moving the mouse over a button or its label gives that
' button focus. Closing the form by any other route leaves mStatus unset, so the Closed handler
' falls back to the hang-up code and stops the countdown timer. The Closed handler also always
' clears gPanelEventFormOpen. A shared default instance is created lazily and replaced whenever it
' has been disposed.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmPanelEventWarning
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form records itself as the default instance in two cases: when DefInstance is building
    ''' it, or when this form's class is the entry point's declaring type. EntryPoint is Nothing in
    ''' a library, so reading DeclaringType throws there; the empty Catch swallows that and leaves
    ''' no default instance. Every new form joins FormsCollection.FormsList. Its Paint and Tick
    ''' handlers are wired here rather than with Handles.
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
        FormsCollection.FormsList.Add(Me)
        AddHandler Me.Paint, AddressOf frmPanelEventWarning_Paint
        AddHandler tmrCountDown.Tick, AddressOf tmrCountDown_Tick
    End Sub

    ''' <summary>
    ''' The getter builds a new form when none exists or the current one is disposed. The flag is
    ''' raised around the construction so the constructor stores the new object as the default
    ''' instance. The setter swaps the reference without closing or disposing the old form.
    ''' </summary>
    Public Shared Property DefInstance() As frmPanelEventWarning
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmPanelEventWarning()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmPanelEventWarning)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
        ' Setting mStatus to 1 tells the Closed handler that a button made the choice, so it keeps
        ' code 5 here instead of overwriting it with the hang-up code.
        mStatus = 1
        gUsersChoiceRet = 5
        Me.Close()
		
	End Sub
	
    Private Sub cmdContinue_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdContinue.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' Hovering moves keyboard focus onto this button. The two other buttons and all three
        ' labels repeat this pattern.
        Me.cmdContinue.Focus()
		
	End Sub
	
    Private Sub cmdHangUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHangUp.Click
        mStatus = 1
        ' Code 1 is also the fallback that the Closed handler writes when the form closes without
        ' a button.
        gUsersChoiceRet = 1 '! HANGUP
        Me.Close()
		
	End Sub
	
    Private Sub cmdHangUp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdHangUp.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdHangUp.Focus()
		
	End Sub
	
    Private Sub cmdIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIgnore.Click
        mStatus = 1
        ' Code 2 is stored for ignore.
        gUsersChoiceRet = 2 '! IGNORE
        Me.Close()
		
	End Sub
	
    Private Sub cmdIgnore_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdIgnore.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdIgnore.Focus()
		
	End Sub
	
    Private Sub frmPanelEventWarning_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' The form is re-marked as topmost on every activation, not only the first one.
        Call set_top_most(Me, True)
	End Sub
	
    Private Sub frmPanelEventWarning_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim RPSFont As RPSFont.clsFont
        RPSFont = New RPSFont.clsFont
        ' The shared font is applied to the form's controls before the bounds are set below.
        RPSFont.SetFont(Me.Controls)

        VBLM_SetProperties()
		
		' Centres the form on the primary screen by converting to twips and back to pixels. Only X
		' and Y are specified, so the form keeps its size. For example, a 1920-pixel-wide screen
		' and a 400-pixel-wide form give X = (1920 - 400) / 2 = 760.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		Me.Icon = New System.Drawing.Icon(App_Icon)
		
	End Sub
	
    Private Sub frmPanelEventWarning_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        gPanelEventFormOpen = False
        ' Any close not started by a button, such as the title-bar close box, ends up here with
        ' mStatus not equal to 1. That forces the hang-up code, and the countdown timer is
        ' disabled only on this path.
        If mStatus <> 1 Then
            gUsersChoiceRet = 1 '! HANGUP
            Me.tmrCountDown.Enabled = False
        End If

    End Sub
	
	
    Private Sub lblContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblContinue.Click
        ' Clicks on the label go through the button's handler, so the label and the button always
        ' store the same code.
        cmdContinue_Click(cmdContinue, New System.EventArgs())
    End Sub
	
    Private Sub lblContinue_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblContinue.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdContinue.Focus()
		
	End Sub
	
    Private Sub lblHangUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHangUp.Click
        cmdHangUp_Click(cmdHangUp, New System.EventArgs())
    End Sub
	
    Private Sub lblHangUp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblHangUp.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdHangUp.Focus()
		
	End Sub
	
    Private Sub lblIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIgnore.Click
        cmdIgnore_Click(cmdIgnore, New System.EventArgs())
    End Sub
	
    Private Sub lblIgnore_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblIgnore.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdIgnore.Focus()
		
	End Sub
	
    Private Sub lblMessage_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblMessage.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		
		' Hovering over the message shows the progress bar's current value after a run of leading
		' spaces.
		lblMessage.Text = "                " & pbCountDown.Value
		
	End Sub
	
	
    Private Sub pbCountDown_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxComctlLib.IProgressBarEvents_MouseMoveEvent) Handles pbCountDown.MouseMoveEvent
		
	    ' Moving the mouse over the progress bar refreshes the message with the same padded value.
	    lblMessage.Text = "                " & pbCountDown.Value
	End Sub
End Class
