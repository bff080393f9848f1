' Stand-in for the RPSFont library (clsFont), which can't be had here, and for VALMEMEXFont, the
' same kind of library that frmYesNoStates alone uses. Every form's Load hands SetFont its Controls
' so that all of them show in one font face.
Namespace RPSFont

	Public Class clsFont

		''' <summary>
		''' Gives every control, and the controls inside containers, the default UI font face,
		''' keeping each control's size and style (so bold captions stay bold).
		''' </summary>
		Public Sub SetFont(ByVal Controls As Control.ControlCollection)
			Dim ctl As Control
			For Each ctl In Controls
				ctl.Font = New Font(Control.DefaultFont.FontFamily, ctl.Font.Size, ctl.Font.Style)
				SetFont(ctl.Controls)
			Next ctl
		End Sub

	End Class

End Namespace

Namespace VALMEMEXFont

	Public Class clsFont
		Inherits RPSFont.clsFont
	End Class

End Namespace
