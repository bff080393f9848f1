' Shows a modal warning dialog with a prompt, a title and extra detail text that stays hidden
' until a button reveals it by enlarging the form. A shared default instance is created on first
' use and again after disposal. Display fills the labels, blocks in ShowDialog until OK hides the
' form, then closes it. Load applies the localized captions.
Option Strict On
Option Explicit On

Friend Class frmDisconnectWarning
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmDisconnectWarning
    Private Shared m_InitializingDefInstance As Boolean

    Const mcMODULE_NAME As String = "frmDisconnectWarning"

    Public Shared Property DefInstance() As frmDisconnectWarning
        Get
            ' A new form is built when none exists or the previous one has been disposed.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmDisconnectWarning()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmDisconnectWarning)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Display warning.
    ''' </summary>
    Public Sub Display(ByVal Prompt As String, Optional ByRef MoreInfo As String = "", Optional ByRef Title As String = "Warning:")

        On Error GoTo ErrorHandler

        lblWarning.Text = Prompt
        lblMoreInfo.Text = MoreInfo
        Me.Text = Title

        ' Each call starts collapsed at height 152, the same state as the Else branch of
        ' cmdMoreInfo_Click.
        lblMoreInfo.Visible = False
        Me.Height = 152

        ' Returns once cmdOK_Click hides the form, which ends the modal loop.
        Me.ShowDialog()
        On Error Resume Next
        Me.Close()

        Exit Sub

ErrorHandler:
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        ' Execution resumes after the failing statement, so a failed label assignment still
        ' reaches ShowDialog.
        Resume Next
        Resume
    End Sub

    Private Sub cmdMoreInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoreInfo.Click

        On Error Resume Next

        ' The label's new visibility picks the height (238 expanded, 152 collapsed) and which
        ' caption string the button shows.
        lblMoreInfo.Visible = Not lblMoreInfo.Visible
        If lblMoreInfo.Visible Then
            Me.Height = 238
            cmdMoreInfo.Text = GetMultiString(266)
        Else
            Me.Height = 152
            cmdMoreInfo.Text = GetMultiString(264)
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Me.Hide()

    End Sub

    Private Sub frmDisconnectWarning_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        VBLM_SetProperties()
    End Sub

    Private Sub VBLM_SetProperties()

        On Error Resume Next
        Me.Text = GetMultiString(263)
        cmdMoreInfo.Text = GetMultiString(264)
        cmdOK.Text = GetMultiString(124)
        On Error GoTo 0

    End Sub


End Class
