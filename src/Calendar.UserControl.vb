Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Month-view picker. lblDay is the control's own Controls collection, reordered so its indices
''' give grid positions; the day fields hold the selected date.
''' </summary>
<System.Runtime.InteropServices.ProgId("Calendar_NET.Calendar")> Public Class Calendar
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
        InitializeComponent()
		UserControl_Initialize()
	End Sub
#Region "Referenced functions"
	Private Declare Function GetLocaleInfoA Lib "kernel32" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpData As String, ByVal cchData As Short) As Short
	Private Declare Function GetUserDefaultLCID Lib "kernel32" () As Integer
#End Region 
#Region "Constants and Variables"
	Friend lblDay As System.Windows.Forms.Control.ControlCollection
	Private Const LOCALE_IFIRSTDAYOFWEEK As Short = &H100CS
	' Declare our private variables, which will be unique to each instance of an object.
	Private m_iYear As Short
	Private m_iMonth As Short
	Private m_iDay As Short
	' Variable to keep last selected date
	Private m_dteStartDate As Date
	' Days of the week
	Private m_rgstDays(7) As String
	Private m_iDayOld As Integer = -1
	' Date display is serialized
	Dim m_fLockDisplay As Boolean
#End Region
#Region "Properties"
	Public Property Day_Renamed() As Short
		Get
			Day_Renamed = m_iDay
		End Get
		Set(ByVal Value As Short)
			' Each setter redraws only on a change. Assigning the same value does nothing.
			If (m_iDay <> Value) Then
				'let's reset our day variable to the new (valid) day
				m_iDay = Value
				DisplayCalendar()
			End If
		End Set
	End Property
	
	Public Property Month_Renamed() As Short
		Get
			Month_Renamed = m_iMonth
		End Get
		Set(ByVal Value As Short)
			If (m_iMonth <> Value) Then
				'let's reset our month variable to the new (valid) month
				m_iMonth = Value
				DisplayCalendar()
			End If
		End Set
	End Property
	
	Public Property Value() As Date
		Get
			'If somebody wants to know which date we're sitting on, this
			'function will be called. We'll then perform the serial on that.
			Value = DateSerial(Year_Renamed, Month_Renamed, Day_Renamed)
		End Get
		Set(ByVal Value As Date)
			' The date is split into day, month and year by SetUpPublics, through
			' RedisplayCalendar.
			m_dteStartDate = Value
			RedisplayCalendar()
		End Set
	End Property
	
	Public Property Year_Renamed() As Short
		Get
			Year_Renamed = m_iYear
		End Get
		Set(ByVal Value As Short)
			If (m_iYear <> Value) Then
				'let's reset our year variable to the new year
				m_iYear = Value
				DisplayCalendar()
			End If
		End Set
	End Property
	
	''' <summary>
	''' LOCALE_IFIRSTDAYOFWEEK returns "0" for Monday through "6" for Sunday. Adding 1 and taking
	''' Mod 7 gives 1 when Monday comes first and 0 when Sunday does.
	''' </summary>
	Private ReadOnly Property FirstDayOfWeekOffset() As Short
		Get
			'returns the current local shift value of the first day of the week
			FirstDayOfWeekOffset = (GetLocaleInfoC(GetUserDefaultLCID(), LOCALE_IFIRSTDAYOFWEEK) + 1) Mod 7
		End Get
	End Property
	
	''' <summary>
	''' Weekday with its default numbering gives 1 for Sunday through 7 for Saturday.
	''' </summary>
	Private ReadOnly Property FirstDayOfCalendarMonth() As Short
		Get
			'returns the shift value of the current day in the first calendar date
			FirstDayOfCalendarMonth = Weekday(DateSerial(Year_Renamed, Month_Renamed, 1))
		End Get
	End Property
#End Region
#Region "Public Methods"
	Public Sub MoveToToday(ByRef UseCurrentYear As Boolean)
		'move the month calendar to today's date
		m_iMonth = Month(Today)
		m_iDay = Microsoft.VisualBasic.Day(Today)
		If UseCurrentYear Then m_iYear = Year(Today)
		DisplayCalendar()
	End Sub
	
	Public Sub NextDay()
		'increment the calendar one day forward in date
		ChangeDate("d", 1)
	End Sub
	
	Public Sub NextMonth()
		'increment one month ahead
		ChangeDate("m", 1)
	End Sub
	
	Public Sub NextWeek()
		'increment one week ahead
		ChangeDate("ww", 1)
	End Sub
	
	Public Sub NextYear()
		'increment the current year forward
		ChangeDate("yyyy", 1)
	End Sub
	
	Public Sub PreviousDay()
		'decrement one day back
		ChangeDate("d", - 1)
	End Sub
	
	Public Sub PreviousMonth()
		'decrement one month back
		ChangeDate("m", - 1)
	End Sub
	
	Public Sub PreviousWeek()
		'decrement one Week back
		ChangeDate("ww", - 1)
	End Sub
	
	Public Sub PreviousYear()
		'decrement the current year back
		ChangeDate("yyyy", - 1)
	End Sub
	
	Public Sub RedisplayCalendar()
		' Called by value property to go to a new date
		SetUpPublics()
		FixUpDisplay()
		DisplayCalendar()
	End Sub
	
	Public Sub Today_Renamed()
		MoveToToday(True)
	End Sub
#End Region
#Region "Private Controls (Under the Designer's hood)"
	Private Sub cmdNextMonth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextMonth.Click
		NextMonth()
	End Sub
	
	Private Sub cmdNextYear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextYear.Click
		NextYear()
	End Sub
	
	Private Sub cmdPreviousMonth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreviousMonth.Click
		PreviousMonth()
	End Sub
	
	Private Sub cmdPreviousYear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreviousYear.Click
		PreviousYear()
	End Sub
	
	Private Sub lblDay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _lblDay_42.Click, _lblDay_41.Click, _lblDay_40.Click, _lblDay_39.Click, _lblDay_38.Click, _lblDay_37.Click, _lblDay_36.Click, _lblDay_35.Click, _lblDay_34.Click, _lblDay_33.Click, _lblDay_32.Click, _lblDay_31.Click, _lblDay_30.Click, _lblDay_29.Click, _lblDay_28.Click, _lblDay_27.Click, _lblDay_26.Click, _lblDay_25.Click, _lblDay_24.Click, _lblDay_23.Click, _lblDay_22.Click, _lblDay_21.Click, _lblDay_20.Click, _lblDay_19.Click, _lblDay_18.Click, _lblDay_17.Click, _lblDay_16.Click, _lblDay_15.Click, _lblDay_14.Click, _lblDay_13.Click, _lblDay_12.Click, _lblDay_11.Click, _lblDay_10.Click, _lblDay_9.Click, _lblDay_8.Click, _lblDay_7.Click, _lblDay_6.Click, _lblDay_5.Click, _lblDay_4.Click, _lblDay_3.Click, _lblDay_2.Click, _lblDay_1.Click
		' The position in lblDay, so it is 0..41 for a day cell.
		Dim index As Short = lblDay.IndexOf(CType(eventSender, System.Windows.Forms.Control))
		If (m_iDayOld >= 0) Then
			'unhook old day entry
			lblDay(m_iDayOld).BackColor = System.Drawing.SystemColors.Control
		End If
		m_iDayOld = index
		lblDay(index).BackColor = System.Drawing.SystemColors.ControlDark
		' The setter redisplays only when the day changes. The click made from ShowDate passes the
		' same day.
		Day_Renamed = CShort(lblDay(index).Text)
		RefreshLongDate()
	End Sub
	
	Private Sub UserControl_Initialize()
		'In here we'll set our default values and build the
		'control array.
		
		m_iYear = Year(Today)
		m_iMonth = Month(Today)
		m_iDay = Microsoft.VisualBasic.Day(Today)
		
		'Now we must physically set up the label array. Since we can go design time,
		'we must do this behind the scenes.
		
		lblDay = Controls
		' lblDay is the same object as Controls, so Clear removes every child and the Adds below
		' put them back in a fixed order. Index 0..41 is the 6x7 day grid, row by row, and every
		' lookup depends on this order.
		lblDay.Clear()
		lblDay.Add(_lblDay_1)
		lblDay.Add(_lblDay_2)
		lblDay.Add(_lblDay_3)
		lblDay.Add(_lblDay_4)
		lblDay.Add(_lblDay_5)
		lblDay.Add(_lblDay_6)
		lblDay.Add(_lblDay_7)
		lblDay.Add(_lblDay_8)
		lblDay.Add(_lblDay_9)
		lblDay.Add(_lblDay_10)
		lblDay.Add(_lblDay_11)
		lblDay.Add(_lblDay_12)
		lblDay.Add(_lblDay_13)
		lblDay.Add(_lblDay_14)
		lblDay.Add(_lblDay_15)
		lblDay.Add(_lblDay_16)
		lblDay.Add(_lblDay_17)
		lblDay.Add(_lblDay_18)
		lblDay.Add(_lblDay_19)
		lblDay.Add(_lblDay_20)
		lblDay.Add(_lblDay_21)
		lblDay.Add(_lblDay_22)
		lblDay.Add(_lblDay_23)
		lblDay.Add(_lblDay_24)
		lblDay.Add(_lblDay_25)
		lblDay.Add(_lblDay_26)
		lblDay.Add(_lblDay_27)
		lblDay.Add(_lblDay_28)
		lblDay.Add(_lblDay_29)
		lblDay.Add(_lblDay_30)
		lblDay.Add(_lblDay_31)
		lblDay.Add(_lblDay_32)
		lblDay.Add(_lblDay_33)
		lblDay.Add(_lblDay_34)
		lblDay.Add(_lblDay_35)
		lblDay.Add(_lblDay_36)
		lblDay.Add(_lblDay_37)
		lblDay.Add(_lblDay_38)
		lblDay.Add(_lblDay_39)
		lblDay.Add(_lblDay_40)
		lblDay.Add(_lblDay_41)
		lblDay.Add(_lblDay_42)
		
		' Header labels land at indices 42..48, read later as lblDay(iDay + 41).
		lblDay.Add(_lblHead_1)
		lblDay.Add(_lblHead_2)
		lblDay.Add(_lblHead_3)
		lblDay.Add(_lblHead_4)
		lblDay.Add(_lblHead_5)
		lblDay.Add(_lblHead_6)
		lblDay.Add(_lblHead_7)
		
		'now the misc textboxes and buttons were not stored in the array.
		
		lblDay.Add(tbLongDate)
		lblDay.Add(tbMonth)
		lblDay.Add(tbYear)
		lblDay.Add(cmdNextYear)
		lblDay.Add(cmdPreviousYear)
		lblDay.Add(cmdNextMonth)
		lblDay.Add(cmdPreviousMonth)
		lblDay.Add(Line1)
		
		'All right, the array is set up although there are values in there
		'that we don't really need...so be it.
		
		FillInStartValues()
		FixUpDisplay()
		DisplayCalendar()
	End Sub
	
	Private Sub Calendar_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData carries the modifiers in its high word, so this gives Shift = 1, Control = 2 and
		' Alt = 4.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		'This key-down event catches all the key strokes and passes
		'them to HandleKeys.
		HandleKeys(KeyCode, Shift)
	End Sub
#End Region
#Region " Private Methods "
	Private Sub ChangeDate(ByRef stInterval As String, ByRef iNumber As Short)
		' Change the selected date. stInterval is the type of interval
		'(d for day, ww for week, m for month, yyyy for year). iNumber
		' is the number of intervals to move forward or backwards
		Dim dteNew As Date
		' DateAdd with "m" or "yyyy" clamps to the month's end, so the 31st plus one month lands
		' on that month's last day.
		dteNew = DateAdd(stInterval, iNumber, Value)
		m_iDay = Microsoft.VisualBasic.Day(dteNew)
		m_iMonth = Month(dteNew)
		m_iYear = Year(dteNew)
		DisplayCalendar()
	End Sub
	
	Private Sub RefreshLongDate()
		Dim dtemp As Date
		Dim sTemp As String
		dtemp = Value
		sTemp = VB6.Format(dtemp, "Long Date")
		tbLongDate.Text = sTemp
		ToolTip1.SetToolTip(tbLongDate, VB6.Format(dtemp, "Long Date"))
	End Sub
	
	Private Sub DisplayCalendar()
		' Serialize date display
		If m_fLockDisplay Then Exit Sub
		m_fLockDisplay = True
		SetMonthAndYear()
		RefreshLongDate()
		ShowDate(FirstDayOfCalendarMonth)
		m_fLockDisplay = False
	End Sub
	
	Private Sub FillInStartValues()
		m_dteStartDate = Value
		SetUpPublics()
	End Sub
	
	Private Sub SetUpPublics()
		' Get month and year from date
		m_iMonth = Month(m_dteStartDate)
		m_iYear = Year(m_dteStartDate)
		m_iDay = Microsoft.VisualBasic.Day(m_dteStartDate)
		ResetDayNames()
		SetMonthAndYear()
	End Sub
	
	Private Sub FixDaysInMonth(ByRef iDayStart As Short)
		Dim iDays As Short
		Dim iDayCount As Short
		Dim iWeek As Short
		Dim iDay As Short

		'If we're jumping from a 31 day month to a 30 day month, then we will be
		'off. So the iDayStart variable will point to a new day in the new month.
		
		' But wait a minute. What if it moves past the final day in February and
		' beyond? Then set it to the final day of February. Find out how many
		' days are in month:
		iDays = Microsoft.VisualBasic.Day(DateSerial(Year_Renamed, Month_Renamed + 1, 0))
		
		' iDays is day 0 of the following month, which is this month's last day. A leap-year
		' February gives 29; month 12 rolls into the next January and gives 31. A stored day
		' beyond that is pulled back to it.
		If Day_Renamed > iDays Then
			'reset the calendar's day property to the last day of the
			'month (so it won't barf on the next month)
			m_iDay = iDays
		End If
		
		' counts day of month
		iDayCount = 0
		
		' weeks
		For iWeek = 1 To 6
			' days
			For iDay = 1 To 7
				' Blank out preceding days on first row
				If iWeek = 1 And iDay < iDayStart Then
					' Cells before the 1st in the first row are hidden. Six rows are needed: a
					' 31-day month starting in column 7 ends in row 6.
					lblDay(iDay - 1).Visible = False
				Else
					iDayCount = iDayCount + 1
					' Cell index is (row - 1) * 7 + column - 1. Row 2, column 3 gives index 9.
					With lblDay((iWeek - 1) * 7 + iDay - 1)
						If iDayCount <= iDays Then
							' Within month
							If Not (.Visible) Then
								' Unhide. Will only be redone on leap year boundaries
								.Visible = True
							End If
							' Set day number
							.Text = CStr(iDayCount)
						Else
							If .Visible Then
								' Hide. Will only be redone on leap year boundaries
								.Visible = False
							End If
						End If
					End With
				End If
			Next iDay
		Next iWeek
	End Sub
	
	Private Sub FixUpDisplay()
		'This subroutine will take care of a few things. First of all,
		'it will change the names of the label controls in the header
		'to the appropriate week day.
        
		Dim iDay As Short
		' iDayNew is the Weekday number shown in column iDay. With Monday first (offset 1), column
		' 1 gives 2 and column 7 gives 1 (Sunday).
		Dim iDayNew As Short
		Dim clrDay As System.Drawing.Color
		Dim iWeek As Short
		
		' weekdays
		For iDay = 1 To 7
			' Get the absolute value of the weekday based on firstdayofweek.
			iDayNew = ((iDay + FirstDayOfWeekOffset - 1) Mod 7) + 1
			' Make Saturday and Sunday red
			If (((iDayNew - 1) Mod 6) = 0) Then
				' (iDayNew - 1) Mod 6 is 0 only for 1 and 7, Sunday and Saturday.
				clrDay = System.Drawing.Color.Red
			Else
				clrDay = System.Drawing.Color.Black
			End If
			' First set the header labels with our local names
			With lblDay(iDay + 41)
				.Text = m_rgstDays(iDayNew)
				.ForeColor = clrDay
			End With
			' weeks
			' Set up the rest of the colors
			For iWeek = 0 To 5
				' Each column of all six rows takes its header's colour.
				lblDay(iWeek * 7 + iDay - 1).ForeColor = clrDay
			Next iWeek
		Next iDay
	End Sub
	
	Private Sub ResetDayNames()
		Dim iDay As Short
		' This automatically sets the local names of the days
		' This way, the user won't have to worry about that...
		
		'assign days of the week
		For iDay = 1 To 7
			' The number is formatted as a date serial. Serial 1 falls on a Sunday, so indices
			' 1..7 run Sunday..Saturday, matching Weekday. Index 0 is left unused.
			m_rgstDays(iDay) = VB6.Format(iDay, "ddd")
		Next iDay
	End Sub
	
	Private Sub HandleKeys(ByRef KeyCode As Short, ByRef Shift As Short)
		' Handle up, down, left, right keys to change the selected date
		
		' Check for a shift
		Dim fShift As Boolean
		' Only the Shift bit is tested; Control and Alt do not change the action.
		fShift = (Shift And 1) > 0
		
		'If the user pressed the Home key then we'll have to set
		'everything to the present (current) Date. A nice feature
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Home
				' Control-home sets to first, month, shift-home refreshes
				'the calendar while keeping the year variable
				If fShift Then
					' Shift+Home moves to today's month and day but keeps the shown year.
					MoveToToday(False)
				Else
					MoveToToday(True)
				End If
				
				'If the PgUp key was pressed then scroll back in time by one
				'month unless, of course, it is shift-pgup, in which case decrement
				'the year by one
			Case System.Windows.Forms.Keys.PageUp
				If fShift Then
					PreviousYear()
				Else
					PreviousMonth()
				End If
				
				'If the PgDn key was pressed then go forward in time by one
				'month. Make sure to check if it is shift-PgDn. Here we'll
				'increment the year by one
			Case System.Windows.Forms.Keys.PageDown
				If fShift Then
					NextYear()
				Else
					NextMonth()
				End If
				
				' We handle arrow keys with Shift, too
			Case System.Windows.Forms.Keys.Right
				If fShift Then
					NextYear()
				Else
					NextDay()
				End If
				
			Case System.Windows.Forms.Keys.Left
				If fShift Then
					PreviousYear()
				Else
					PreviousDay()
				End If
				
			Case System.Windows.Forms.Keys.Up
				If fShift Then
					PreviousMonth()
				Else
					PreviousWeek()
				End If
				
			Case System.Windows.Forms.Keys.Down
				If fShift Then
					NextMonth()
				Else
					NextWeek()
				End If
		End Select
		'Make sure that the keypress event does not alter our choices.
		KeyCode = 0
	End Sub
	
	Private Sub ShowDate(ByVal iDayStart As Short)
		'Ok, here we'll show the actual date, and initialize the control. Very fun.
		
		iDayStart = iDayStart - FirstDayOfWeekOffset
		' The column of the 1st, from 1 to 7. With Monday first, a Sunday 1st gives 1 - 1 = 0 and
		' belongs in column 7.
		If iDayStart = 0 Then iDayStart = 7
		
		FixDaysInMonth(iDayStart)

		'OK, we're at the day. Note that if the calendar shows Sunday-Monday rather
		'than Monday-Sunday, then we are not on the first weekday. So shift it too.
		'Find out which day of the week corresponds to iDayStart.
		'If we're on a round where the week starts with Monday and the month with Sunday,
		'then we must shift one more week.
		Dim Offset As Integer
		' With Monday first and a Sunday 1st, the base formula below lands one row early, so a
		' full week is added.
		If FirstDayOfWeekOffset = 1 And iDayStart = 7 Then
			Offset = 7
		Else
			Offset = 0
		End If
		' Example: Sunday first, 1st on Wednesday (4), day 10 gives 10 + 4 - 2 = 12, which is row
		' 2, column 6 (Friday). Example: Monday first, Sunday 1st, day 1 gives 1 + 1 - 2 - 1 + 7 =
		' 6, the last cell of row 1.
		lblDay_Click(lblDay(((Day_Renamed + FirstDayOfCalendarMonth) - 2 - FirstDayOfWeekOffset) + Offset), New System.EventArgs())
	End Sub
	
	Private Sub SetMonthAndYear()
		tbMonth.Text = VB6.Format(DateSerial(Year_Renamed, Month_Renamed, 1), "mmmm")
		' Set month and year
		tbYear.Text = CStr(Year_Renamed)
	End Sub
	
	Public Function GetLocaleInfoC(ByRef Locale As Integer, ByRef LCType As Integer) As String
		' Return a PChar as a string
		
        Dim nLen As Integer
		Dim sBuffer As String = New String(Chr(0), 255)
		
		' Get a buffer full of NULLs
		nLen = GetLocaleInfoA(Locale, LCType, sBuffer, Len(sBuffer))
		' A zero return means the call failed, and the function then returns Nothing.
		If nLen > 0 Then
			GetLocaleInfoC = StFromSz(sBuffer)
		End If
	End Function
	
	Public Function StFromSz(ByRef szTmp As String) As String
		' Cut up a string at embedded NULL (convert sz to st)
		Dim iPos As Short
		
		' The buffer was filled with NULs, so the text ends at the first one. InStr gives 0 when
		' there is none, and the whole string is kept.
		iPos = InStr(1, szTmp, Chr(0))
		If iPos Then
			StFromSz = Microsoft.VisualBasic.Left(szTmp, iPos - 1)
		Else
			StFromSz = szTmp
		End If
	End Function
#End Region
End Class
