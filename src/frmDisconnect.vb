Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmDisconnect
    Inherits System.Windows.Forms.Form

    Private Const mcMODULE_NAME As String = "frmDisconnect"

    ' form status
    Private m_iStatus As Short
    Private Enum EZ200_COMM_RC
        DC_OK = 1
        DC_CANCEL = 2
    End Enum

	''' <summary>
	''' Each instance registers itself in FormsCollection, and Dispose removes it. The first
	''' instance becomes the default instance when DefInstance creates it, or when this form is the
	''' startup type. A failed reflection lookup is ignored.
	''' </summary>
	Public Sub New()
		MyBase.New()
		FormsCollection.FormsList.Add(Me)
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
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmDisconnect
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmDisconnect
        Get
            ' A disposed default instance is replaced, so DefInstance always returns a usable
            ' form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmDisconnect
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmDisconnect)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region 

    '
    '**************************************************************************************
    ' Purpose: Declares the public sub that is called whenever the form needs to be shown.
    '**************************************************************************************
    Public Sub Display()
        ' Resume Next in the handler logs a failing step and carries on with the next statement,
        ' so Close is still reached.
        On Error GoTo ErrorHandler
        Dim liMessageIndex, liWndFunc, liParmCount As Short

        ' Don't send a dialog event if unattended mode is on.
        If gUnattendedMode = False Then
            DSCommEvent(NET_RpsTLB.IDSComm.eEventCodes.e_COMEVTDisconnectValidate, 0, "-1")
        End If

        ' Blocks until OK or Cancel hides the form. m_iStatus then holds the choice, and the
        ' form's controls can still be read.
        ShowDialog()

        If m_iStatus = EZ200_COMM_RC.DC_OK Then
            ' Both branches hang up. Only the checked branch raises the local PANEL_RESET
            ' callback, after Disconnect returns.
            If chkPanelReset.CheckState = System.Windows.Forms.CheckState.Checked Then
                liParmCount = 255
                liWndFunc = 48
                liMessageIndex = 5
                Disconnect(liParmCount, liWndFunc, liMessageIndex)

                ' do local callbacks
                MakeCallback("PANEL_RESET", Nothing, Nothing)
            Else
                liMessageIndex = 0
                liWndFunc = 48
                liParmCount = 5
                Disconnect(liMessageIndex, liWndFunc, liParmCount)
            End If
        End If

        On Error Resume Next
        ' Close disposes the hidden form, which raises Disposed; that reports a cancel only when
        ' m_iStatus is DC_CANCEL.
        Close()
        Exit Sub

ErrorHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "" : .LogError() : .Clear()
        End With
        Resume Next

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_iStatus = EZ200_COMM_RC.DC_CANCEL
        ' DialogResult rather than Close so ShowDialog returns while chkPanelReset stays readable
        ' in Display.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        m_iStatus = EZ200_COMM_RC.DC_OK
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmDisconnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim leFont As RPSFont.clsFont

        leFont = New RPSFont.clsFont
        leFont.SetFont(Me.Controls)

        ' Set the form caption and controls.
        VBLM_SetProperties()
        ' Centres the form on the primary screen and changes only X and Y. For example, a
        ' 1920-pixel screen and a 360-pixel-wide form give X = 780.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

    End Sub

    Private Sub frmDisconnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Disposed
        On Error GoTo ErrorHandler

        ' Don't send a dialog event if unattended mode is on.
        If gUnattendedMode = False And m_iStatus = EZ200_COMM_RC.DC_CANCEL Then
            DSCommEvent(NET_RpsTLB.IDSComm.eEventCodes.e_COMEVTDisconnectCanceled, 0, "-1")
        End If
        On Error Resume Next


        Exit Sub

ErrorHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "" : .LogError() : .Clear()
        End With
        Resume Next
    End Sub
    '
    '**************************************************************************************
    ' Purpose: Sets the values for the controls.
    '**************************************************************************************
    Private Sub VBLM_SetProperties()
        ' If a string lookup fails, that control keeps its designer text and the remaining
        ' assignments still run.
        On Error Resume Next

        ' Form caption.
        Me.Text = GetMultiString(257)

        ' Initialize command and label controls.
        Me.chkPanelReset.Text = GetMultiString(258)

        Me.cmdCancel.Text = GetMultiString(125)
        Me.cmdOK.Text = GetMultiString(124)
        Me.Label1.Text = GetMultiString(259)

        On Error GoTo 0
    End Sub
End Class
