' Stand-in for the ComponentOne VSFlexGrid 8 ActiveX control (AxVSFlex8U.AxVSFlexGrid), which can't
' be had here: the status tables of the diagnostics form. It is a DataGridView whose cell (r, c) is the
' grid's TextMatrix(r, c); DataGridView's own headers are hidden, and row 0 and column 0 are the
' grid's fixed title row and column (frozen, grey). Text, CellForeColor and CellFontBold act on the
' current cell (Row, Col). Column widths are in twips. The grid's size lived in the ActiveX's saved
' state, which is gone, and the code never sets it, so the grid grows to hold any cell the code goes
' to or writes; a cell outside it reads as "".
Imports System.ComponentModel

Namespace AxVSFlex8U

	''' <summary>Arguments of AxVSFlexGrid.MouseMoveEvent.</summary>
	Public Class _IVSFlexGridEvents_MouseMoveEvent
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

	Public Class AxVSFlexGrid
		Inherits DataGridView

		Private Const TwipsPerPixel As Integer = 15
		' The first cell after the fixed row and column is current at the start.
		Private m_Row As Integer = 1
		Private m_Col As Integer = 1
		Private m_MouseRow As Integer = -1
		Private m_MouseCol As Integer = -1
		Private m_BoldFont As Font

		Public Event DblClick As EventHandler
		Public Event MouseMoveEvent(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_MouseMoveEvent)
		''' <summary>Raised when a click moves the current cell.</summary>
		Public Event SelChange As EventHandler

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State

		Public Sub New()
			ColumnHeadersVisible = False
			RowHeadersVisible = False
			AllowUserToAddRows = False
			AllowUserToDeleteRows = False
			AllowUserToResizeRows = False
			Me.ReadOnly = True
			MultiSelect = False
			ShowCellToolTips = False
		End Sub

		''' <summary>Number of rows, the fixed title row included.</summary>
		Public Shadows ReadOnly Property Rows As Integer
			Get
				Return RowCount
			End Get
		End Property

		''' <summary>Current row.</summary>
		Public Property Row As Integer
			Get
				Return m_Row
			End Get
			Set(ByVal Value As Integer)
				Grow(Value, 0)
				m_Row = Value
			End Set
		End Property

		''' <summary>Current column.</summary>
		Public Property Col As Integer
			Get
				Return m_Col
			End Get
			Set(ByVal Value As Integer)
				Grow(0, Value)
				m_Col = Value
			End Set
		End Property

		Public Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
			Get
				If Row < 0 OrElse Col < 0 OrElse Row >= RowCount OrElse Col >= ColumnCount Then Return ""
				Dim value As Object = Me.Item(Col, Row).Value
				Return If(value Is Nothing, "", value.ToString())
			End Get
			Set(ByVal Value As String)
				Grow(Row, Col)
				Me.Item(Col, Row).Value = Value
			End Set
		End Property

		''' <summary>Text of the current cell (not the control's Text).</summary>
		Public Shadows Property Text As String
			Get
				Return TextMatrix(m_Row, m_Col)
			End Get
			Set(ByVal Value As String)
				TextMatrix(m_Row, m_Col) = Value
			End Set
		End Property

		Public Property CellForeColor As Color
			Get
				Return CurrentStyle().ForeColor
			End Get
			Set(ByVal Value As Color)
				CurrentStyle().ForeColor = Value
			End Set
		End Property

		Public Property CellFontBold As Boolean
			Get
				Dim f As Font = CurrentStyle().Font
				Return f IsNot Nothing AndAlso f.Bold
			End Get
			Set(ByVal Value As Boolean)
				If Value AndAlso m_BoldFont Is Nothing Then m_BoldFont = New Font(Font, FontStyle.Bold)
				CurrentStyle().Font = If(Value, m_BoldFont, Nothing)
			End Set
		End Property

		''' <summary>Width of a column in twips.</summary>
		Public Function get_ColWidth(ByVal Col As Integer) As Integer
			Grow(0, Col)
			Return Columns(Col).Width * TwipsPerPixel
		End Function

		Public Sub set_ColWidth(ByVal Col As Integer, ByVal Value As Integer)
			Grow(0, Col)
			Columns(Col).Width = Math.Max(Columns(Col).MinimumWidth, Value \ TwipsPerPixel)
		End Sub

		''' <summary>Row under the mouse, -1 when there is none.</summary>
		Public ReadOnly Property MouseRow As Integer
			Get
				Return m_MouseRow
			End Get
		End Property

		''' <summary>Column under the mouse, -1 when there is none.</summary>
		Public ReadOnly Property MouseCol As Integer
			Get
				Return m_MouseCol
			End Get
		End Property

		''' <summary>First scrolling (non-fixed) column shown.</summary>
		Public Property LeftCol As Integer
			Get
				Return Math.Max(1, FirstDisplayedScrollingColumnIndex)
			End Get
			Set(ByVal Value As Integer)
				If ColumnCount > 1 Then FirstDisplayedScrollingColumnIndex = Math.Max(1, Math.Min(Value, ColumnCount - 1))
			End Set
		End Property

		''' <summary>First scrolling (non-fixed) row shown.</summary>
		Public Property TopRow As Integer
			Get
				Return Math.Max(1, FirstDisplayedScrollingRowIndex)
			End Get
			Set(ByVal Value As Integer)
				If RowCount > 1 Then FirstDisplayedScrollingRowIndex = Math.Max(1, Math.Min(Value, RowCount - 1))
			End Set
		End Property

		Private Function CurrentStyle() As DataGridViewCellStyle
			Grow(m_Row, m_Col)
			Return Me.Item(m_Col, m_Row).Style
		End Function

		''' <summary>Adds rows and columns until cell (row, col) exists; row 0 and column 0 are the fixed ones.</summary>
		Private Sub Grow(ByVal row As Integer, ByVal col As Integer)
			If col >= ColumnCount Then
				Dim first As Boolean = (ColumnCount = 0)
				ColumnCount = col + 1
				For Each column As DataGridViewColumn In Columns
					column.SortMode = DataGridViewColumnSortMode.NotSortable
				Next
				If first Then
					Columns(0).Frozen = True
					FixedStyle(Columns(0).DefaultCellStyle)
				End If
			End If
			If row >= RowCount Then
				Dim first As Boolean = (RowCount = 0)
				RowCount = row + 1
				If first Then
					MyBase.Rows(0).Frozen = True
					FixedStyle(MyBase.Rows(0).DefaultCellStyle)
				End If
			End If
		End Sub

		''' <summary>Fixed cells are grey and never show as selected.</summary>
		Private Shared Sub FixedStyle(ByVal style As DataGridViewCellStyle)
			style.BackColor = SystemColors.Control
			style.SelectionBackColor = SystemColors.Control
			style.SelectionForeColor = SystemColors.ControlText
		End Sub

		Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
			MyBase.OnFontChanged(e)
			m_BoldFont = Nothing
		End Sub

		Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
			MyBase.OnCellMouseDown(e)
			' The fixed row and column can't become current.
			If e.RowIndex < 1 OrElse e.ColumnIndex < 1 Then Exit Sub
			If e.RowIndex = m_Row AndAlso e.ColumnIndex = m_Col Then Exit Sub
			m_Row = e.RowIndex
			m_Col = e.ColumnIndex
			RaiseEvent SelChange(Me, EventArgs.Empty)
		End Sub

		Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
			MyBase.OnDoubleClick(e)
			RaiseEvent DblClick(Me, EventArgs.Empty)
		End Sub

		Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
			MyBase.OnMouseMove(e)
			Dim hit As HitTestInfo = HitTest(e.X, e.Y)
			m_MouseRow = hit.RowIndex
			m_MouseCol = hit.ColumnIndex
			' The ActiveX masks: buttons left 1, right 2, middle 4; keys shift 1, ctrl 2, alt 4.
			RaiseEvent MouseMoveEvent(Me, New _IVSFlexGridEvents_MouseMoveEvent(CShort((CInt(e.Button) >> 20) And 7), _
				CShort((CInt(ModifierKeys) >> 16) And 7), e.X * TwipsPerPixel, e.Y * TwipsPerPixel))
		End Sub

		Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
			MyBase.OnMouseLeave(e)
			m_MouseRow = -1
			m_MouseCol = -1
		End Sub
	End Class

End Namespace
