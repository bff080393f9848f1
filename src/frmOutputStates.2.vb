' Shows a dialog that records which of its two buttons dismissed it in a private status field and
' hides itself instead of closing. A shared default instance is created on first access and
' created again once disposed. On load it centers itself on the primary screen and sets its icon.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmOutputStates
    Inherits System.Windows.Forms.Form
    '---------------------------------------------------------------------------
    ' File: frmOutputStates.FRM
    ' Type: Form
    '
    ' Description: Dialog to change output state
    '---------------------------------------------------------------------------
    Private Const mcMODULE_NAME As String = "frmOutputStates"
    '
    Private m_iStatus As Short
    '
#Region "Upgrade Support "
    ''' <summary>
    ''' Backing field for DefInstance, replaced whenever it is Nothing or disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmOutputStates
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmOutputStates
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag is True only while the new default instance is being constructed.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmOutputStates()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmOutputStates)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Cancel stores 2; hiding rather than closing keeps the form object, and so this status,
        ' alive.
        m_iStatus = 2
        Me.Hide()
    End Sub
    '
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' OK stores 1.
        m_iStatus = 1
        Me.Hide()
    End Sub
    '
    Private Sub frmOutputStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        VBLM_SetProperties()
        '
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Me.Icon = New System.Drawing.Icon(modGlobals.App_Icon)
    End Sub
End Class
