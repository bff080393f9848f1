Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmYesNoStates
	Inherits System.Windows.Forms.Form

	Const mcMODULE_NAME As String = "frmYesNoStates"
	Private m_iStatus As Short

	''' <summary>
	''' Asks Yes or No for the item named in Options(0). On OK, Value and DisplayValue come from the
	''' checked option's Tag ("code,text"); on Cancel they stay as passed in.
	''' </summary>
	Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ParamArray Options() As Object) As Integer
		On Error GoTo PROC_ERR

		Me.Text = ReplaceVariable(GetMultiString(1844), "ITEM_NAME", Options(0))
		optStates(1).Checked = Val(Value) = 1
		optStates(2).Checked = Val(Value) = 0
		Me.ShowDialog()

		If m_iStatus = MsgBoxResult.Ok Then
			Dim iIndex As Short
			For iIndex = optStates.LBound To optStates.UBound
				If optStates(iIndex).Checked Then
					Value = CShort(Mid(optStates(iIndex).Tag, 1, 1))
					DisplayValue = Mid(optStates(iIndex).Tag, 3)
					Exit For
				End If
			Next iIndex
		End If
		Display = 0

PROC_EXIT:
		On Error Resume Next
		Me.Close()
		Exit Function

PROC_ERR:
		Display = Err.Number
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
	End Function

	Private Sub VBLM_SetProperties()
		On Error Resume Next
		cmdCancel.Text = GetMultiString(125)
		cmdOk.Text = GetMultiString(124)
		On Error GoTo 0
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = MsgBoxResult.Cancel
		' Close ends ShowDialog without disposing the modal form, so Display can still read the
		' choice (under Mono, Hide would leave the calling form disabled).
		Me.Close()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = MsgBoxResult.Ok
		Me.Close()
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
