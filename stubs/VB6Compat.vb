' Stand-in for Microsoft.VisualBasic.Compatibility (the VB6 compatibility library), which is not
' on this system. It holds only the helpers and control arrays the upgraded code calls. The module
' is named Support so that VB6.X, Compatibility.VB6.X, Compatibility.VB6.Support.X and X (where the
' namespace is imported) all reach the same members.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace Microsoft.VisualBasic.Compatibility.VB6

	Public Module Support
		' VB6 measured forms in twips: 15 twips to a pixel at 96 dots per inch.
		Private Const TWIPS_PER_PIXEL As Double = 15

		Public Function PixelsToTwipsX(ByVal X As Double) As Double
			Return X * TWIPS_PER_PIXEL
		End Function

		Public Function PixelsToTwipsY(ByVal Y As Double) As Double
			Return Y * TWIPS_PER_PIXEL
		End Function

		Public Function TwipsToPixelsX(ByVal X As Double) As Double
			Return X / TWIPS_PER_PIXEL
		End Function

		Public Function TwipsToPixelsY(ByVal Y As Double) As Double
			Return Y / TWIPS_PER_PIXEL
		End Function

		''' <summary>A copy of an array, as VB6 assignment of arrays made one.</summary>
		Public Function CopyArray(ByVal SourceArray As Object) As Object
			If SourceArray Is Nothing Then Return Nothing
			Return CType(SourceArray, Array).Clone()
		End Function

		''' <summary>The calling program's name without extension (VB6 App.EXEName).</summary>
		<MethodImpl(MethodImplOptions.NoInlining)> _
		Public Function GetEXEName() As String
			Return Assembly.GetCallingAssembly().GetName().Name
		End Function

		''' <summary>The folder of the calling program (VB6 App.Path).</summary>
		<MethodImpl(MethodImplOptions.NoInlining)> _
		Public Function GetPath() As String
			Return IO.Path.GetDirectoryName(Assembly.GetCallingAssembly().Location)
		End Function

		''' <summary>The text of a list box item (VB6 List(i)).</summary>
		Public Function GetItemString(ByVal LB As ListBox, ByVal Index As Integer) As String
			Return LB.GetItemText(LB.Items(Index))
		End Function

		''' <summary>
		''' VB6 Format: named formats and numbers as in VB.NET; in date patterns m/mm is the month
		''' unless it follows an hour, n/nn the minute, h/hh the 24-hour clock. A number formatted
		''' with a date pattern is a date serial, as VB6 read it.
		''' </summary>
		Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
			If Style = "" OrElse Style.IndexOfAny("dmyhns".ToCharArray()) < 0 OrElse Style.Contains(" ") Then
				If TypeOf Expression Is String AndAlso IsNumeric(Expression) Then Expression = CDbl(Expression)
				Return Strings.Format(Expression, Style)
			End If
			Dim dt As Date
			If TypeOf Expression Is Date Then
				dt = CDate(Expression)
			ElseIf IsNumeric(Expression) Then
				dt = Date.FromOADate(CDbl(Expression))
			ElseIf Not IsDate(Expression) Then
				' A text that is neither a number nor a date comes back as it is.
				Return CStr(Expression)
			Else
				dt = CDate(Expression)
			End If
			Dim sb As New Text.StringBuilder
			Dim afterHour As Boolean = False
			Dim i As Integer = 0
			Do While i < Style.Length
				Dim c As Char = Style.Chars(i)
				Dim n As Integer = 1
				Do While i + n < Style.Length AndAlso Style.Chars(i + n) = c
					n += 1
				Loop
				Dim token As String = New String(c, n)
				Select Case c
					Case "h"c
						token = New String("H"c, Math.Min(n, 2))
						afterHour = True
					Case "m"c
						If afterHour AndAlso n <= 2 Then
							afterHour = False
						Else
							token = New String("M"c, n)
						End If
					Case "n"c
						token = New String("m"c, Math.Min(n, 2))
						afterHour = False
					Case "d"c, "y"c, "s"c
					Case Else
						token = "'" & token & "'"
				End Select
				sb.Append(token)
				i += n
			Loop
			Dim fmt As String = sb.ToString()
			If fmt.Length = 1 Then fmt = "%" & fmt
			Return dt.ToString(fmt)
		End Function
	End Module

	''' <summary>A VB6 fixed-length string: its value is always padded or cut to the length.</summary>
	Public Class FixedLengthString
		Private m_Length As Integer
		Private m_Value As String

		Public Sub New(ByVal MaxChars As Integer)
			m_Length = MaxChars
			m_Value = New String(Chr(0), MaxChars)
		End Sub

		Public Property Value() As String
			Get
				Return m_Value
			End Get
			Set(ByVal Value As String)
				If Value Is Nothing Then Value = ""
				If Value.Length >= m_Length Then
					m_Value = Value.Substring(0, m_Length)
				Else
					m_Value = Value.PadRight(m_Length)
				End If
			End Set
		End Property
	End Class

	''' <summary>A VB6 control array: the controls of one name, each with its index.</summary>
	Public MustInherit Class BaseControlArray(Of T As Control)
		Inherits Component
		Implements ISupportInitialize

		Protected m_Controls As New SortedList(Of Short, T)

		Public Sub New(ByVal Container As IContainer)
			If Container IsNot Nothing Then Container.Add(Me)
		End Sub

		Default Public ReadOnly Property Item(ByVal Index As Short) As T
			Get
				Return m_Controls(Index)
			End Get
		End Property

		Public Overridable Sub SetIndex(ByVal Ctl As T, ByVal Index As Short)
			m_Controls(Index) = Ctl
		End Sub

		Public Function GetIndex(ByVal Ctl As Object) As Short
			For Each kv As KeyValuePair(Of Short, T) In m_Controls
				If kv.Value Is Ctl Then Return kv.Key
			Next
			Return -1
		End Function

		Public Function LBound() As Short
			Return m_Controls.Keys(0)
		End Function

		Public Function UBound() As Short
			Return m_Controls.Keys(m_Controls.Count - 1)
		End Function

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub
	End Class

	Public Class RadioButtonArray
		Inherits BaseControlArray(Of RadioButton)

		Public Sub New(ByVal Container As IContainer)
			MyBase.New(Container)
		End Sub
	End Class

	Public Class CheckBoxArray
		Inherits BaseControlArray(Of CheckBox)

		Public Sub New(ByVal Container As IContainer)
			MyBase.New(Container)
		End Sub
	End Class

	Public Class ButtonArray
		Inherits BaseControlArray(Of Button)

		''' <summary>Raised when any button of the array is clicked; the sender is that button.</summary>
		Public Event Click As EventHandler

		Public Sub New(ByVal Container As IContainer)
			MyBase.New(Container)
		End Sub

		Public Overrides Sub SetIndex(ByVal Ctl As Button, ByVal Index As Short)
			MyBase.SetIndex(Ctl, Index)
			AddHandler Ctl.Click, AddressOf OnMemberClick
		End Sub

		Private Sub OnMemberClick(ByVal sender As Object, ByVal e As EventArgs)
			RaiseEvent Click(sender, e)
		End Sub

		''' <summary>VB6 Load: a new, hidden button at Index, copied from the lowest one.</summary>
		Public Sub Load(ByVal Index As Short)
			If m_Controls.ContainsKey(Index) Then Exit Sub
			Dim src As Button = m_Controls(LBound())
			Dim btn As New Button
			btn.Size = src.Size
			btn.Location = src.Location
			btn.Font = src.Font
			btn.Text = src.Text
			btn.TabIndex = src.TabIndex
			btn.Visible = False
			src.Parent.Controls.Add(btn)
			SetIndex(btn, Index)
		End Sub
	End Class

End Namespace
