Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmPointStates
	Inherits System.Windows.Forms.Form
	'=========================================================
	' Class:		frmPointStates
	'
	' Description:  sets the point state when selecting
	'                   a "Change Point State" task
	'
	' Modification history:
	'
	' Date      Reason
	'
	' 9/17/97	watermarked
	'=========================================================
	Const mcMODULE_NAME As String = "frmPointStates"

	''' <summary>
	''' Holds 1 after OK and 2 after Cancel or Esc. It is 0 before any press and is not reset
	''' between runs.
	''' </summary>
	Private m_iStatus As Short

	Public Sub RunDialog(ByRef iStatus As Short)
		
		' -------------------------------------
		' Purpose: sets iStatus to indicate
		'	whether the dialog was confirmed
		' -------------------------------------
		
		' show the dialog
		Me.ShowDialog()
		
		' get return status to indicate
		' whether cancel or success
		iStatus = m_iStatus
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 2
		
		' Hide ends ShowDialog without disposing the form, so RunDialog can still read m_iStatus
		' afterwards.
		Me.Hide()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = 1
		Me.Hide()
		
	End Sub
	Private Sub frmPointStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		VBLM_SetProperties()
		
		Me.Icon = New System.Drawing.Icon(App_Icon)
		
		' Centres on the primary screen and changes only X and Y. For example, a 1024-pixel screen
		' and a 300-pixel form give x = 362, give or take twip rounding.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
	End Sub
End Class
