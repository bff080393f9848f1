Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmGotoPoint
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Any failure here leaves the default instance unset instead of stopping
                ' construction.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType Is Me.GetType() Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        ' Dispose removes the form from this list again.
        FormsCollection.FormsList.Add(Me)
        InitializeComponent()
        ' The controls exist only after InitializeComponent, so handlers must be attached after
        ' it.
        AddHandler Me.Activated, AddressOf frmGotoPoint_Activated
        AddHandler txtValue.TextChanged, AddressOf txtValue_TextChanged
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
    End Sub

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmGotoPoint
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmGotoPoint
        Get
            ' A disposed default instance is replaced, so DefInstance never returns a closed form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag makes the constructor store the new form as the default instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmGotoPoint()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmGotoPoint)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    '======================================================================
    '   m_iStatus values:
    '       0 - none
    '       1 - wait for OK answer to GOTO Command
    '       2 - cancel pressed
    '======================================================================
    Private m_iStatus As Integer

    '======================================================================
    '   m_iStartIndex used to get the node name as entered by the user.
    '   this value should contain 1.
    '======================================================================
    Private m_iStartIndex As Short
    '======================================================================
    '   m_sTempIndex used to get the node name as entered by the user.
    '   empty because this form is only for points!
    '======================================================================
    Private m_sTempIndex As String
    Const mcMODULE_NAME As String = "frmGotoPoint"
    Private Const POINTS_PER_PAGE As Short = 8
    Private Const LAST_PAGE_START As Short = 25

    ''' <summary>
    ''' Asks for a point number. On OK the header of the points grid (row 0, columns 1 to 8) is
    ''' set to the page of eight that holds it, so the caller's refetch reads that page.
    ''' </summary>
    Public Function Display(ByRef vsGrid As AxVSFlex8U.AxVSFlexGrid) As Integer
        Dim c As Short
        On Error GoTo L1
        Me.ShowDialog()
        If m_iStatus = 1 Then
            For c = 1 To POINTS_PER_PAGE
                vsGrid.TextMatrix(0, c) = CStr(m_iStartIndex + c - 1)
            Next
        End If
        Display = 0
L0:
        On Error Resume Next
        Me.Close()
        Exit Function
L1:
        Display = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume L0
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim iReqIndex As Integer
        On Error GoTo L1
        ' Empty text raises here; the error is logged and the dialog stays open.
        iReqIndex = CInt(txtValue.Text)
        If iReqIndex < 1 Then iReqIndex = 1
        ' Round down to the first point of its page: point 12 gives 9.
        m_iStartIndex = CShort(((iReqIndex - 1) \ POINTS_PER_PAGE) * POINTS_PER_PAGE + 1)
        If m_iStartIndex > LAST_PAGE_START Then m_iStartIndex = LAST_PAGE_START
        m_iStatus = 1
        Me.Close()
        Exit Sub
L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
    End Sub

    Private Sub txtValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Static sPrev_Val As String
        ' Only digits are kept: other text is put back to the last accepted value.
        If txtValue.Text = "" Or IsNumber(txtValue.Text, -1, -1) Then
            sPrev_Val = txtValue.Text
        Else
            Dim iPos As Integer = txtValue.SelectionStart - Len(txtValue.Text) + Len(sPrev_Val)
            txtValue.Text = sPrev_Val
            txtValue.SelectionStart = iPos
            Beep()
        End If
    End Sub

    Private Sub frmGotoPoint_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next
        txtValue.Focus()
    End Sub

    Private Sub VBLM_SetProperties()
        On Error Resume Next
        cmdCancel.Text = GetMultiString(125)
        cmdOK.Text = GetMultiString(124)
        On Error GoTo 0
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        m_iStatus = 2
        ' Close ends ShowDialog without disposing the modal form, so Display can still read the
        ' status (under Mono, Hide would leave the calling form disabled).
        Me.Close()

    End Sub

    Private Sub frmGotoPoint_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim clsF As RPSFont.clsFont

        clsF = New RPSFont.clsFont
        clsF.SetFont(Me.Controls)

        VBLM_SetProperties()

        ' Centre on the primary screen. Width and height of 0 are ignored because only X and Y are
        ' specified. E.g. a 1024-pixel screen and a 288-pixel form give X = (1024 - 288) / 2 =
        ' 368.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        Me.Icon = New System.Drawing.Icon(modGlobals.App_Icon)
    End Sub
End Class
