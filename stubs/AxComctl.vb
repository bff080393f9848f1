' Stand-ins for the Windows Common Controls ActiveX controls (MSCOMCTL.OCX ProgressBar and StatusBar,
' MSCOMCT2.OCX Animation), which can't be had here. The progress bar and status bar are the WinForms
' ones under the ActiveX member names; the animation player accepts its calls and shows nothing.
Imports System.ComponentModel

Namespace AxComctlLib

	''' <summary>Arguments of AxProgressBar.MouseMoveEvent.</summary>
	Public Class IProgressBarEvents_MouseMoveEvent
		Public button As Short
		Public shift As Short
		Public x As Single
		Public y As Single

		Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Single, ByVal y As Single)
			Me.button = button
			Me.shift = shift
			Me.x = x
			Me.y = y
		End Sub
	End Class

	Public Class AxProgressBar
		Inherits ProgressBar
		Implements ISupportInitialize

		Public Event MouseMoveEvent(ByVal sender As Object, ByVal e As IProgressBarEvents_MouseMoveEvent)

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub

		Public Property Min As Integer
			Get
				Return Minimum
			End Get
			Set(ByVal Value As Integer)
				Minimum = Value
			End Set
		End Property

		Public Property Max As Integer
			Get
				Return Maximum
			End Get
			Set(ByVal Value As Integer)
				Maximum = Value
			End Set
		End Property

		Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
			MyBase.OnMouseMove(e)
			' The ActiveX masks: buttons left 1, right 2, middle 4; keys shift 1, ctrl 2, alt 4.
			RaiseEvent MouseMoveEvent(Me, New IProgressBarEvents_MouseMoveEvent(CShort((CInt(e.Button) >> 20) And 7), _
				CShort((CInt(ModifierKeys) >> 16) And 7), e.X, e.Y))
		End Sub
	End Class

	Public Class AxStatusBar
		Inherits StatusBar
		Implements ISupportInitialize

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub

		''' <summary>The text shown across the whole bar.</summary>
		Public Property SimpleText As String
			Get
				Return Text
			End Get
			Set(ByVal Value As String)
				Text = Value
			End Set
		End Property
	End Class

End Namespace

Namespace AxComCtl2

	Public Class AxAnimation
		Inherits Control
		Implements ISupportInitialize

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub

		''' <summary>Takes the clip to play. Nothing is drawn, so the clip is not read.</summary>
		Public Sub Open(ByVal File As String)
		End Sub

		Public Sub Play()
		End Sub

		Public Sub [Stop]()
		End Sub
	End Class

End Namespace
