' Dialog that stores OK as status 1 and Cancel as status 2, then hides rather than closes, so the
' instance and its status stay alive; loading sets fonts, centers it and sets the icon.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmArmedStates
    Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmArmedStates
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Builds a new form whenever none exists or the last one was disposed.
    ''' </summary>
    Public Shared Property DefInstance() As frmArmedStates
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmArmedStates()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmArmedStates)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    Private Const mcMODULE_NAME As String = "frmArmedStates"

    ''' <summary>
    ''' Stays 0 until a button is pressed.
    ''' </summary>
    Private m_iStatus As Short

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_iStatus = 2
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        m_iStatus = 1
        Me.Hide()
    End Sub

    Private Sub frmArmedStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim oFont As New RPSFont.clsFont

        oFont.SetFont(Me.Controls)

        Me.VBLM_SetProperties()


        ' Centers on the primary screen, e.g. screen 1920 px and form 400 px give X = (1920-400)/2
        ' = 760; only X and Y change, so the size is kept.
        Me.SetBounds(CInt(Compatibility.VB6.TwipsToPixelsX((Compatibility.VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Compatibility.VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(Compatibility.VB6.TwipsToPixelsY((Compatibility.VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - Compatibility.VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        Me.Icon = New System.Drawing.Icon(modGlobals.App_Icon)

    End Sub

End Class
