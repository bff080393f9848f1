' Month-view calendar control that keeps a selected year, month and day and draws them on a fixed
' 6-by-7 grid of day labels, with weekday headers ordered by the user's locale first day of week.
' Navigation methods, key presses and buttons all end in ChangeDate, MoveToToday or a property
' setter, which update the three date fields and call DisplayCalendar. That refreshes the month,
' year and long-date text, lays out the grid through ShowDate and FixDaysInMonth, then highlights
' the selected day by calling the label click handler itself. Cells are addressed only by position
' in lblDay, so every index calculation relies on the order in which controls are added during
' initialization.
Imports Microsoft.VisualBasic.Compatibility

<System.Runtime.InteropServices.ProgId("Calendar_NET.Calendar")> _
Public Class Calendar

    ''' <summary>
    ''' Win32 locale field: 0 means Monday through 6 meaning Sunday, which FirstDayOfWeekOffset
    ''' turns into a column shift from a Sunday-first week.
    ''' </summary>
    Private Const LOCALE_IFIRSTDAYOFWEEK As Short = &H100C    ' first day of week (0-6)

    ''' <summary>
    ''' After initialization this is the control's own Controls collection, rebuilt so indices 0-41
    ''' are the day cells in row-major order and 42-48 are the seven weekday headers.
    ''' </summary>
    Friend lblDay As System.Windows.Forms.Control.ControlCollection
    Dim m_iYear As Short
    Dim m_iMonth As Short
    Dim m_iDay As Short
    ''' <summary>
    ''' Date that SetUpPublics copies into the year, month and day fields when the calendar is reset
    ''' from Value.
    ''' </summary>
    Dim m_dteStartDate As Date

    ''' <summary>
    ''' Abbreviated weekday names in slots 1 to 7, numbered like Weekday (1 is Sunday); slot 0 is
    ''' unused.
    ''' </summary>
    Dim m_rgstDays(7) As String
    ''' <summary>
    ''' Index in lblDay of the currently highlighted cell; -1 means nothing is highlighted yet, so
    ''' there is no earlier colour to restore.
    ''' </summary>
    Dim m_iDayOld As Integer = -1

    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

    Public Property Day_Renamed() As Short
        Get
            Day_Renamed = m_iDay
        End Get
        Set(ByVal Value As Short)
            ' Redisplaying only on a real change is what stops lblDay_Click's write-back of the
            ' same day from drawing the grid again.
            If m_iDay <> Value Then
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
            If m_iMonth <> Value Then
                m_iMonth = Value
                DisplayCalendar()
            End If
        End Set
    End Property

    Public Property Value() As Date
        Get
            Value = DateSerial(CInt(Year_Renamed), CInt(Month_Renamed), CInt(Day_Renamed))
        End Get
        Set(ByVal Value As Date)
            ' Only the start date is stored here; RedisplayCalendar copies it into the year, month
            ' and day fields, and the getter rebuilds the date from those fields.
            m_dteStartDate = Value
            RedisplayCalendar()
        End Set
    End Property

    Public Property Year_Renamed() As Short
        Get
            Year_Renamed = m_iYear
        End Get
        Set(ByVal Value As Short)
            If m_iYear <> Value Then
                m_iYear = Value
                DisplayCalendar()
            End If
        End Set
    End Property

    Private ReadOnly Property FirstDayOfWeekOffset() As Short
        Get
            ' The locale reply is a numeric string that VB converts for the addition, so Monday
            ' (0) gives 1 and Sunday (6) gives 7 Mod 7 = 0, the number of columns the week is
            ' shifted from Sunday-first.
            FirstDayOfWeekOffset = (GetLocaleInfoC(GetUserDefaultLCID(), LOCALE_IFIRSTDAYOFWEEK) + 1) Mod 7
        End Get
    End Property

    Private ReadOnly Property FirstDayOfCalendarMonth() As Short
        Get
            ' Weekday with its default Sunday start returns 1 for Sunday through 7 for Saturday,
            ' for the 1st of the shown month.
            FirstDayOfCalendarMonth = Weekday(DateSerial(CInt(Year_Renamed), CInt(Month_Renamed), 1))
        End Get
    End Property

    Public Sub MoveToToday(ByRef UseCurrentYear As Boolean)
        m_iMonth = Month(Today)
        m_iDay = Microsoft.VisualBasic.Day(Today)
        ' When UseCurrentYear is False, the displayed year is kept and only the month and day jump
        ' to today's.
        If UseCurrentYear Then m_iYear = Year(Today)
        DisplayCalendar()
    End Sub

    Public Sub NextDay()
        ChangeDate("d", 1)
    End Sub

    Public Sub NextMonth()
        ChangeDate("m", 1)
    End Sub

    Public Sub NextWeek()
        ChangeDate("ww", 1)
    End Sub

    Public Sub NextYear()
        ChangeDate("yyyy", 1)
    End Sub

    Public Sub PreviousDay()
        ChangeDate("d", -1)
    End Sub

    Public Sub PreviousMonth()
        ChangeDate("m", -1)
    End Sub

    Public Sub PreviousWeek()
        ChangeDate("ww", -1)
    End Sub

    Public Sub PreviousYear()
        ChangeDate("yyyy", -1)
    End Sub

    Public Sub RedisplayCalendar()
        SetUpPublics()
        FixUpDisplay()
        DisplayCalendar()
    End Sub

    Public Sub Today_Renamed()
        MoveToToday(True)
    End Sub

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

    Private Sub lblDay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _lblDay_7.Click, _lblDay_6.Click, _lblDay_5.Click, _lblDay_42.Click, _lblDay_41.Click, _lblDay_40.Click, _lblDay_4.Click, _lblDay_39.Click, _lblDay_38.Click, _lblDay_37.Click, _lblDay_36.Click, _lblDay_35.Click, _lblDay_34.Click, _lblDay_33.Click, _lblDay_32.Click, _lblDay_31.Click, _lblDay_30.Click, _lblDay_3.Click, _lblDay_29.Click, _lblDay_28.Click, _lblDay_27.Click, _lblDay_26.Click, _lblDay_25.Click, _lblDay_24.Click, _lblDay_23.Click, _lblDay_22.Click, _lblDay_21.Click, _lblDay_20.Click, _lblDay_2.Click, _lblDay_19.Click, _lblDay_18.Click, _lblDay_17.Click, _lblDay_16.Click, _lblDay_15.Click, _lblDay_14.Click, _lblDay_13.Click, _lblDay_12.Click, _lblDay_11.Click, _lblDay_10.Click, _lblDay_1.Click, _lblDay_9.Click, _lblDay_8.Click
        ' Position in lblDay doubles as the grid cell number, because the day labels were added
        ' first and in order.
        Dim Index As Short = lblDay.IndexOf(eventSender)
        If m_iDayOld >= 0 Then
            lblDay.Item(m_iDayOld).BackColor = System.Drawing.SystemColors.Control
        End If
        m_iDayOld = Index
        lblDay.Item(Index).BackColor = System.Drawing.SystemColors.ControlDark
        ' Assigning the property may redisplay the calendar; during DisplayCalendar that nested
        ' call is skipped by its InDisplay guard.
        Day_Renamed = CShort(lblDay.Item(Index).Text)
        RefreshLongDate()
    End Sub

    Private Sub UserControl_Initialize()
        m_iYear = Year(Today)
        m_iMonth = Month(Today)
        m_iDay = Microsoft.VisualBasic.Day(Today)
        ' Controls is cleared and refilled so the collection's order is fixed by the sequence
        ' below rather than by the designer.
        lblDay = Me.Controls
        lblDay.Clear()
        lblDay.Add(Me._lblDay_1)
        lblDay.Add(Me._lblDay_2)
        lblDay.Add(Me._lblDay_3)
        lblDay.Add(Me._lblDay_4)
        lblDay.Add(Me._lblDay_5)
        lblDay.Add(Me._lblDay_6)
        lblDay.Add(Me._lblDay_7)
        lblDay.Add(Me._lblDay_8)
        lblDay.Add(Me._lblDay_9)
        lblDay.Add(Me._lblDay_10)
        lblDay.Add(Me._lblDay_11)
        lblDay.Add(Me._lblDay_12)
        lblDay.Add(Me._lblDay_13)
        lblDay.Add(Me._lblDay_14)
        lblDay.Add(Me._lblDay_15)
        lblDay.Add(Me._lblDay_16)
        lblDay.Add(Me._lblDay_17)
        lblDay.Add(Me._lblDay_18)
        lblDay.Add(Me._lblDay_19)
        lblDay.Add(Me._lblDay_20)
        lblDay.Add(Me._lblDay_21)
        lblDay.Add(Me._lblDay_22)
        lblDay.Add(Me._lblDay_23)
        lblDay.Add(Me._lblDay_24)
        lblDay.Add(Me._lblDay_25)
        lblDay.Add(Me._lblDay_26)
        lblDay.Add(Me._lblDay_27)
        lblDay.Add(Me._lblDay_28)
        lblDay.Add(Me._lblDay_29)
        lblDay.Add(Me._lblDay_30)
        lblDay.Add(Me._lblDay_31)
        lblDay.Add(Me._lblDay_32)
        lblDay.Add(Me._lblDay_33)
        lblDay.Add(Me._lblDay_34)
        lblDay.Add(Me._lblDay_35)
        lblDay.Add(Me._lblDay_36)
        lblDay.Add(Me._lblDay_37)
        lblDay.Add(Me._lblDay_38)
        lblDay.Add(Me._lblDay_39)
        lblDay.Add(Me._lblDay_40)
        lblDay.Add(Me._lblDay_41)
        lblDay.Add(Me._lblDay_42)
        ' Headers land at indices 42-48, which FixUpDisplay reaches as iCountRow + 41.
        lblDay.Add(Me._lblHead_1)
        lblDay.Add(Me._lblHead_2)
        lblDay.Add(Me._lblHead_3)
        lblDay.Add(Me._lblHead_4)
        lblDay.Add(Me._lblHead_5)
        lblDay.Add(Me._lblHead_6)
        lblDay.Add(Me._lblHead_7)
        lblDay.Add(Me.tbLongDate)
        lblDay.Add(Me.tbMonth)
        lblDay.Add(Me.tbYear)
        lblDay.Add(Me.cmdNextYear)
        lblDay.Add(Me.cmdPreviousYear)
        lblDay.Add(Me.cmdNextMonth)
        lblDay.Add(Me.cmdPreviousMonth)
        lblDay.Add(Me.Line1)
        ' This fills the day names through SetUpPublics, so it has to run before FixUpDisplay
        ' reads them.
        FillInStartValues()
        FixUpDisplay()
        DisplayCalendar()
    End Sub

    Private Sub Calendar_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        ' Modifier flags occupy the upper word of KeyData, so dividing by &H10000 gives 1 for
        ' Shift, 2 for Control and 4 for Alt, as HandleKeys expects.
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        HandleKeys(KeyCode, Shift)
    End Sub

    Private Sub ChangeDate(ByRef stInterval As String, ByRef iNumber As Short)
        Dim dteDate As Date
        ' DateAdd keeps the result a real date, so adding one month to day 31 gives the last day
        ' of a shorter month.
        dteDate = DateAdd(stInterval, iNumber, Value)
        ' Fields are set directly instead of through the setters, so the calendar is drawn once
        ' rather than up to three times.
        m_iDay = Microsoft.VisualBasic.Day(dteDate)
        m_iMonth = Month(dteDate)
        m_iYear = Year(dteDate)
        DisplayCalendar()
    End Sub

    Private Sub RefreshLongDate()
        Dim stLongDate As String
        ' The named "Long Date" format follows the system's regional settings.
        stLongDate = VB6.Format(Value, "Long Date")
        tbLongDate.Text = stLongDate
        Me.ToolTip1.SetToolTip(Me.tbLongDate, VB6.Format(Value, "Long Date"))
    End Sub

    Private Sub DisplayCalendar()
        ' The static flag blocks re-entry, because ShowDate calls lblDay_Click, whose Day
        ' assignment calls back into this method.
        Static InDisplay As Boolean
        If InDisplay = False Then
            InDisplay = True
            Call SetMonthAndYear()
            Call RefreshLongDate()
            Call ShowDate(FirstDayOfCalendarMonth)
            InDisplay = False
        End If
    End Sub

    Private Sub FillInStartValues()
        m_dteStartDate = Value
        SetUpPublics()
    End Sub

    Private Sub SetUpPublics()
        m_iMonth = Month(m_dteStartDate)
        m_iYear = Year(m_dteStartDate)
        m_iDay = Microsoft.VisualBasic.Day(m_dteStartDate)
        ResetDayNames()
        SetMonthAndYear()
    End Sub

    Private Sub FixDaysInMonth(ByRef iDayStart As Short)
        Const iCounter As Short = 1

        Dim iNumberOfDaysInMonth As Short
        Dim iDayNumber As Short
        Dim iCountRow As Short
        Dim iCountCol As Short

        ' Day 0 of the next month is the last day of this one; month 2 of a leap year gives
        ' DateSerial(year, 3, 0), so 29.
        iNumberOfDaysInMonth = Microsoft.VisualBasic.Day(DateSerial(CInt(Year_Renamed), CInt(Month_Renamed + 1), 0))

        If Day_Renamed > iNumberOfDaysInMonth Then
            ' Clamping keeps the selected day inside the month, so the highlight index in ShowDate
            ' points at a visible cell.
            m_iDay = iNumberOfDaysInMonth
        End If

        For iCountRow = CShort(iCounter) To 6
            For iCountCol = CShort(iCounter) To 7
                ' Only first-row cells left of the starting column are blank; every later cell
                ' takes the next day number.
                If iCountRow = CShort(iCounter) And iCountCol < iDayStart Then
                    lblDay.Item(iCountCol - 1).Visible = False
                Else
                    iDayNumber = CShort(iDayNumber + 1)
                    ' Row-major cell index: row 2, column 3 gives (2 - 1) * 7 + 3 - 1 = 9.
                    With lblDay.Item(CInt((iCountRow - iCounter) * 7 + iCountCol - 1))
                        If iDayNumber <= iNumberOfDaysInMonth Then
                            If Not .Visible Then .Visible = True
                            .Text = CStr(iDayNumber)
                        Else
                            ' Cells after the month's last day are hidden, so a 28-day month
                            ' starting in column 1 leaves rows 5 and 6 empty.
                            If .Visible Then .Visible = False
                        End If
                    End With
                End If
            Next iCountCol
        Next iCountRow

    End Sub

    Private Sub FixUpDisplay()
        Const iCounter As Short = 1

        Dim iCountRow As Short
        Dim iCountCol As Short
        Dim iDay As Short
        Dim clrDay As System.Drawing.Color

        For iCountRow = CShort(iCounter) To 7
            ' iCountRow here is a grid column; with a Monday-first locale (offset 1), column 1
            ' gives iDay 2 (Monday) and column 7 wraps to 1 (Sunday).
            iDay = ((iCountRow + FirstDayOfWeekOffset - 1) Mod 7) + 1
            ' (iDay - 1) Mod 6 is 0 only for iDay 1 and 7, so the Sunday and Saturday columns are
            ' drawn in red.
            If ((iDay - 1) Mod 6) = 0 Then clrDay = System.Drawing.Color.Red Else clrDay = System.Drawing.Color.Black
            lblDay.Item(CInt(iCountRow + 41)).Text = m_rgstDays(CInt(iDay))
            lblDay.Item(CInt(iCountRow + 41)).ForeColor = clrDay
            For iCountCol = 0 To 5
                ' Colours every cell of this column down the six rows, e.g. column 1 gets indices
                ' 0, 7, 14, 21, 28 and 35.
                lblDay.Item(CInt(iCountCol * 7 + iCountRow - 1)).ForeColor = clrDay
            Next iCountCol
        Next iCountRow

    End Sub

    Private Sub ResetDayNames()
        Const iCounter As Short = 1
        Dim iDay As Short

        For iDay = CShort(iCounter) To 7
            ' Day numbers 1 to 7 read as date serials fall on Sunday through Saturday, matching
            ' Weekday's numbering.
            m_rgstDays(CInt(iDay)) = VB6.Format(iDay, "ddd")
        Next iDay

    End Sub

    Private Sub HandleKeys(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim bUseCurrentYear As Boolean

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Home
                ' Bit 1 of Shift is the Shift key, turning each day/week/month step into a month
                ' or year step, and Shift+Home keeps the displayed year.
                If (Shift And 1) > 0 Then
                    bUseCurrentYear = False
                    MoveToToday(bUseCurrentYear)
                Else
                    bUseCurrentYear = True
                    MoveToToday(bUseCurrentYear)
                End If
            Case System.Windows.Forms.Keys.PageUp
                If (Shift And 1) > 0 Then
                    PreviousYear()
                Else
                    PreviousMonth()
                End If
            Case System.Windows.Forms.Keys.PageDown
                If (Shift And 1) > 0 Then
                    NextYear()
                Else
                    NextMonth()
                End If
            Case System.Windows.Forms.Keys.Right
                If (Shift And 1) > 0 Then
                    NextYear()
                Else
                    NextDay()
                End If
            Case System.Windows.Forms.Keys.Left
                If (Shift And 1) > 0 Then
                    PreviousYear()
                Else
                    PreviousDay()
                End If
            Case System.Windows.Forms.Keys.Up
                If (Shift And 1) > 0 Then
                    PreviousMonth()
                Else
                    PreviousWeek()
                End If
            Case System.Windows.Forms.Keys.Down
                If (Shift And 1) > 0 Then
                    NextMonth()
                Else
                    NextWeek()
                End If
        End Select

        KeyCode = 0
    End Sub

    Private Sub ShowDate(ByVal iDayStart As Short)
        Dim iReplaceValue As Integer
        ' Converts the Weekday of the 1st into a 1-based grid column; for Monday-first, a month
        ' starting on Tuesday (3) starts in column 2.
        iDayStart = CShort(iDayStart - FirstDayOfWeekOffset)

        If iDayStart <= 0 Then
            ' A month starting on the week's last weekday wraps to column 7, e.g. Monday-first
            ' with a Sunday start gives 1 - 1 = 0, then 7.
            iDayStart = CShort(iDayStart + 7)
        End If

        FixDaysInMonth(iDayStart)

        ' This is true only when the wrap above happened, and it selects the +7 correction used in
        ' the highlight index below.
        If iDayStart > FirstDayOfCalendarMonth - FirstDayOfWeekOffset Then
            iReplaceValue = 7
        Else
            iReplaceValue = 0
        End If

        ' The index is the zero-based cell of the selected day: (day + first weekday − 2) −
        ' offset, plus 7 when the start column wrapped round the week. Example: Monday-first,
        ' month starting Wednesday (Weekday 4), day 10 gives 10 + 4 − 2 − 1 = 11, row 2 column 5.
        ' Without the extra 7, day 1 of a Sunday-started month would give index −1.
        lblDay_Click(lblDay.Item(CShort(Day_Renamed + FirstDayOfCalendarMonth) - 2 - FirstDayOfWeekOffset + iReplaceValue), New System.EventArgs())
    End Sub

    Private Sub SetMonthAndYear()
        tbMonth.Text = VB6.Format(DateSerial(CInt(Year_Renamed), CInt(Month_Renamed), 1), "mmmm")
        tbYear.Text = CStr(Year_Renamed)
    End Sub

    Function GetLocaleInfoC(ByRef Locale As Integer, ByRef LCType As Integer) As String
        Dim nBuffSize As Integer
        Dim x As String
        ' A 255-character buffer of nulls leaves room for the locale text plus its terminating
        ' null.
        x = New String(Chr(0), 255)
        nBuffSize = GetLocaleInfoA(Locale, LCType, x, Len(x))
        ' On a zero return from the API the function falls back to the default for String instead
        ' of a value.
        If nBuffSize > 0 Then GetLocaleInfoC = StFromSz(x)
    End Function

    Function StFromSz(ByRef szTmp As String) As String
        Dim iLen As Short
        ' InStr gives 0 when no null is present, in which case the whole string is returned
        ' unchanged.
        iLen = InStr(1, szTmp, Chr(0))
        If iLen Then
            StFromSz = Microsoft.VisualBasic.Left(szTmp, iLen - 1)
        Else
            StFromSz = szTmp
        End If
    End Function
End Class
