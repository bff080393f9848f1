' A modal warning that beeps, then counts down a timeout read from the registry while the user
' chooses to hang up or carry on after a panel event. Display sets the shared open flag, prepares
' the countdown and shows the form modally, hiding an active synchronisation or work-in-progress
' form until the dialog returns. Clicks on the buttons or their labels record the choice in
' gUsersChoiceRet (1 hang up, 2 ignore, 5 continue), set mStatus and close the form. The timer
' closes it with choice 1 once the deadline passes. The Closed handler clears the open flag, stops
' the timer and treats any close without a recorded choice as a hang up.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmPanelEventWarning
    Inherits System.Windows.Forms.Form
    '=================================================================
    '   frmPanelEventWarning.frm
    '    This form is loaded to allow the user to hang up
    '    when a panel event occurs in frmPanelSyncro().
    '=================================================================
#Region "Upgrade Support "
    ''' <summary>
    ''' Shared default instance handed out by DefInstance; it is rebuilt whenever it is Nothing or
    ''' already disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmPanelEventWarning
    ''' <summary>
    ''' True only while DefInstance is building a new form, so the constructor registers that form
    ''' as the default.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' A new form becomes the default when DefInstance is creating it, or when this type declares
    ''' the program entry point. Errors from the entry-point check are ignored. Every instance is
    ''' added to FormsCollection.FormsList.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' The start-up form is its own default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
        FormsCollection.FormsList.Add(Me)
    End Sub

    Public Shared Property DefInstance() As frmPanelEventWarning
        Get
            ' A closed form is disposed, so it is recreated here rather than returning an unusable
            ' instance.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmPanelEventWarning()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmPanelEventWarning)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
    Const mcMODULE_NAME As String = "frmPanelEventWarning"
    '
    ' Local Variables
    '
    Dim mStatus As Short
    Dim mTimeOut As Double
    '
    ' Set the Max time to override the general setting
    '
    Dim MAXTIME As Short
    ''' <summary>
    ''' Command passed to ShowWindow to show the form that Display hid.
    ''' </summary>
    Const SW_SHOW As Short = 5
    ''' <summary>
    ''' Callers read this after Display returns: 1 hang up, 2 ignore, 5 continue.
    ''' </summary>
    Public gUsersChoiceRet As Short
    ''' <summary>
    ''' The function never assigns its own result, so it returns 0, and the outcome is left in
    ''' gUsersChoiceRet. It blocks until the dialog closes.
    ''' </summary>
    Public Function Display() As Integer
        On Error GoTo HandleErr

        gPanelEventFormOpen = True
        Dim lWinHandle As Integer
        Dim i As Short
        Dim s As String

        ' Five beeps about 475 ms apart, roughly 2.4 seconds in all, run on the calling thread
        ' before the form appears.
        For i = 1 To 5
            Beep()
            DebugPrint("Beep")
            System.Threading.Thread.Sleep(475)
        Next

        ' A missing value comes back as "-1". It is then written as 30 so the setting exists next
        ' time, and 30 is used now.
        MAXTIME = ReadFromRegistry("RPS", "Communications", "EventWarningTimeout", "-1")
        If MAXTIME = -1 Then
            Call WriteToRegistry("RPS", "Communications", "EventWarningTimeout", "30")
            MAXTIME = 30
        End If

        ' The bar starts full at MAXTIME and the timer lowers it toward zero.
        pbCountDown.Max = MAXTIME
        pbCountDown.Value = MAXTIME
        ' The deadline is in seconds on the system clock. For example, the current seconds plus 30.
        mTimeOut = System.DateTime.Now.Ticks / System.TimeSpan.TicksPerSecond + MAXTIME


        s = GetMultiString(278)
        ' The MAX placeholder in message 278 is replaced with the timeout, e.g. 30.
        s = ReplaceVariable(s, "MAX", MAXTIME)
        Me.lblMaxSec.Text = s

        UpdatePanelEventForm(Me.chkNewEventLevel)
        ' A 100 ms tick lets the timer count ten ticks per displayed second.
        tmrCountDown.Interval = 100
        tmrCountDown.Enabled = True

        If System.Windows.Forms.Form.ActiveForm Is Nothing Then
            Me.ShowDialog()
        Else
            If System.Windows.Forms.Form.ActiveForm.Name = "frmPanelSyncro" Or System.Windows.Forms.Form.ActiveForm.Name = "frmWorkInProgress" Then
                '
                ' Hide the modal dialog - no way to turn modal off, and if
                ' frmWorkInProgress is waiting a reasonse from the modem
                ' this form cannot even display on top.
                '
                lWinHandle = System.Windows.Forms.Form.ActiveForm.Handle.ToInt32
                ' The handle is captured first because ActiveForm changes once this dialog is up.
                ' The hidden form is reshown through ShowWindow after ShowDialog returns.
                System.Windows.Forms.Form.ActiveForm.Hide()
                Me.ShowDialog()
                ShowWindow(lWinHandle, SW_SHOW)
            Else
                Me.ShowDialog()
            End If
        End If

        On Error Resume Next

        Exit Function
' The error is logged, and Resume Next continues at the statement after the one that failed, so
' the dialog can still be shown. The final Resume is never reached.
HandleErr:
        With gErrObj
            .Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "Display()", , , , , gWarningLevel)
            .AddlText = ""

            .LogError()
            .Clear()
        End With
        Resume Next
        Resume
    End Function
    '=================================================================
    Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
        ' mStatus = 1 tells the Closed handler a choice was made, so it keeps gUsersChoiceRet.
        mStatus = 1
        gUsersChoiceRet = 5
        Me.Close()
    End Sub
    Private Sub cmdContinue_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdContinue.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        ' Moving the pointer over a button gives that button keyboard focus.
        Me.cmdContinue.Focus()

    End Sub

    Private Sub cmdHangUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHangUp.Click

        mStatus = 1
        gUsersChoiceRet = 1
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
        gUsersChoiceRet = 2
        Me.Close()

    End Sub

    Private Sub cmdIgnore_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdIgnore.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdIgnore.Focus()

    End Sub

    Private Sub frmPanelEventWarning_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' The form is made topmost again on every activation.
        set_top_most(Me, True)
    End Sub
    Private Sub frmPanelEventWarning_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim appFont As New RPSFont.clsFont
        appFont.SetFont(Me.Controls)
        VBLM_SetProperties()
        ' Centres the form on the primary screen. The sums are done in twips and converted back to
        ' pixels, and only X and Y are applied.
        Call Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        Me.Icon = New System.Drawing.Icon(App_Icon)

    End Sub

    ''' <summary>
    ''' Captions are reloaded on every paint, with the CRLF placeholders in the strings turned into
    ''' line breaks. Errors are ignored.
    ''' </summary>
    Private Sub frmPanelEventWarning_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim s As String
        On Error Resume Next

        Me.Text = GetMultiString(287)

        s = GetMultiString(290)   '&Hang up Now
        Me.lblHangUp.Text = ReplaceVariable(s, "CRLF", VB.vbCrLf)

        s = GetMultiString(289)   '&Continue, Ignore New Events.
        Me.lblIgnore.Text = ReplaceVariable(s, "CRLF", VB.vbCrLf)

        s = GetMultiString(288)   '&Continue, Show New Events.
        Me.lblContinue.Text = ReplaceVariable(s, "CRLF", VB.vbCrLf)

    End Sub

    Private Sub frmPanelEventWarning_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        gPanelEventFormOpen = False
        Me.tmrCountDown.Enabled = False
        ' Closing by any other route, such as the window's close box, counts as a hang up.
        If Not (mStatus = 1) Then
            gUsersChoiceRet = 1
        End If

    End Sub
    Private Sub lblContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblContinue.Click
        ' Clicking a label acts exactly like clicking its button.
        cmdContinue_Click(Me.cmdContinue, New System.EventArgs())
    End Sub

    Private Sub lblContinue_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblContinue.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' Pointing at a caption label gives focus to its button.
        Me.cmdContinue.Focus()
    End Sub

    Private Sub lblHangUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHangUp.Click
        cmdHangUp_Click(Me.cmdHangUp, New System.EventArgs())
    End Sub

    Private Sub lblHangUp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblHangUp.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Me.cmdHangUp.Focus()
    End Sub

    Private Sub lblIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIgnore.Click
        cmdIgnore_Click(Me.cmdIgnore, New System.EventArgs())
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
        ' Hovering over the message shows the remaining seconds from the progress bar, after
        ' leading spaces.
        Me.lblMessage.Text = "                " & Me.pbCountDown.Value
    End Sub

    Private Sub pbCountDown_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxComctlLib.IProgressBarEvents_MouseMoveEvent) Handles pbCountDown.MouseMoveEvent
        Me.lblMessage.Text = "                " & Me.pbCountDown.Value
    End Sub

    Private Sub tmrCountDown_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrCountDown.Tick
        Dim strMsg As String
        Dim dbCurTime As Double
        ' The count persists between ticks so the bar is updated once every tenth tick.
        Static rcount As Short
        On Error GoTo HandleError

        dbCurTime = System.DateTime.Now.Ticks / System.TimeSpan.TicksPerSecond
        rcount = rcount + 1
        ' The form is forced to the foreground on every tick so other windows cannot cover it.
        SetForegroundWindow(Me.Handle.ToInt32)

        ' Every tenth tick, with time left, the bar shows the seconds remaining. For example,
        ' deadline 1000030.0 minus now 1000012.4 gives 17.6, which CShort rounds to 18. Once no
        ' time is left, the form closes as a hang up whatever the tick count.
        If rcount Mod 10 = 0 And mTimeOut - dbCurTime > 0 Then
            Me.pbCountDown.Value = CShort(mTimeOut - dbCurTime)
            Me.lblMessage.Text = GetMultiString(279)
            rcount = 0
        ElseIf mTimeOut - dbCurTime <= 0 Then
            ' mStatus is set before closing so the Closed handler leaves choice 1 in place.
            mStatus = 1
            gUsersChoiceRet = 1
            Me.tmrCountDown.Enabled = False
            Me.Close()
        End If

        On Error Resume Next

        Exit Sub
' The error is logged and the tick continues after the failing statement. The final Resume is
' never reached.
HandleError:
        With gErrObj
            .Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "tmrCountDown_Timer()", , , , , gWarningLevel)
            .AddlText = ""

            .LogError()
            .Clear()
        End With
        Resume Next
        Resume
    End Sub
    ''' <summary>
    ''' Sets the captions and hides the new-events frame, the levels frame and the continue option,
    ''' leaving only hang up and ignore. Errors are ignored until the end of the sub.
    ''' </summary>
    Private Sub VBLM_SetProperties()
        Dim strMsg As String
        On Error Resume Next

        Me.Text = GetMultiString(287)

        Me.fraNewEvents.Visible = False
        Me.fraLevels.Visible = False

        '
        ' Auto Terminate Timer:
        '
        Me.lblMessage.Text = GetMultiString(279)
        '
        ' Sec.
        '
        Me.lblMinSec.Text = GetMultiString(277)

        Me.lblContinue.Visible = False
        Me.cmdContinue.Visible = False

        ' The width is narrowed to 4065 twips before centring so the new width is used in the
        ' centring.
        Me.Width = VB6.TwipsToPixelsX(4065)
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        Me.lblIgnore.Text = GetMultiString(289)

        Me.lblHangUp.Text = GetMultiString(290)

        ' Restores normal error raising before leaving.
        On Error GoTo 0

    End Sub
End Class
