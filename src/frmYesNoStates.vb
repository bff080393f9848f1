Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmYesNoStates
	Inherits System.Windows.Forms.Form

	Const mcMODULE_NAME As String = "frmYesNoStates"
	Private m_iStatus As Short

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = MsgBoxResult.Cancel
		' Hide rather than Close, so the form stays alive and the caller can still read the
		' status.
		Me.Hide()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = MsgBoxResult.Ok
		Me.Hide()
	End Sub


	Private Sub frmYesNoStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim oFont As New VALMEMEXFont.clsFont

		' Set font for the screen
		oFont.SetFont(Me.Controls)

		VBLM_SetProperties()

		' Centres on the primary screen only; width and height 0 are ignored because only Location
		' is applied. A 1024-pixel-wide screen and a 288-pixel form give x = 368.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.Location)

		Icon = New System.Drawing.Icon(modGlobals.App_Icon)
	End Sub

End Class
