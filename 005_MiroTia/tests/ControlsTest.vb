Imports System.Reflection
Imports Xunit
Imports MiroTia

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MonthCalendarTest
    ''' <summary>The day label of a date, found by its designer name lblDay(column)(week).</summary>
    Private Shared Function DayCell(cal As ucMonthCalendar, d As Date, Optional weekOfTop As Integer = 0) As Label
        ' (7 + weekday of the 1st − weekOfTop) Mod 7 is the column of day 1, and day − 1 is added
        ' to it. For 20 March 2024 (the 1st is a Friday, weekOfTop 0): 5 + 19 = 24, giving column
        ' 24 Mod 7 + 1 = 4 and week 24 \ 7 + 1 = 4, so lblDay44.
        Dim index As Integer = (7 + New Date(d.Year, d.Month, 1).DayOfWeek - weekOfTop) Mod 7 + d.Day - 1
        Return Cell(cal, "lblDay" & (index Mod 7 + 1) & (index \ 7 + 1))
    End Function

    Private Shared Function Cell(cal As ucMonthCalendar, name As String) As Label
        ' Searches nested controls and takes the first match.
        Return CType(cal.Controls.Find(name, True)(0), Label)
    End Function

    Private Shared Function Shown(cal As ucMonthCalendar) As Form
        Dim frm As New Form()
        frm.Controls.Add(cal)
        frm.Show()
        ' Pumps pending window messages once so the control is created and laid out before the
        ' checks.
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub DaysStandUnderTheirWeekdaysAndFollowYearMonthAndWeekStart()
        Dim cal As New ucMonthCalendar("202403")
        Using frm As Form = Shown(cal)
            ' March 2024 begins on a Friday and has 31 days.
            Assert.Equal("2024年 03月", Cell(cal, "lblYearMonth").Text)
            Assert.Equal("日", Cell(cal, "lblWeek1").Text)
            Assert.Equal("", Cell(cal, "lblDay51").Text)
            Assert.False(Cell(cal, "lblDay51").Enabled)
            ' Friday is column 6 with Sunday first, and day 31 lands at index 35, which is column
            ' 1 of week 6.
            Assert.Equal("1", Cell(cal, "lblDay61").Text)
            Assert.Equal("31", Cell(cal, "lblDay16").Text)
            Assert.Equal("", Cell(cal, "lblDay26").Text)

            cal.WeekOfTop = 1
            Assert.Equal("月", Cell(cal, "lblWeek1").Text)
            Assert.Equal("日", Cell(cal, "lblWeek7").Text)
            ' With Monday first, Friday moves to column 5.
            Assert.Equal("1", Cell(cal, "lblDay51").Text)

            ' February 2024 begins on a Thursday and has 29 days.
            cal.YearMonth = "202402"
            Assert.Equal("202402", cal.YearMonth)
            Assert.Equal("2024年 02月", Cell(cal, "lblYearMonth").Text)
            ' The week start stays 1, so Thursday the 1st gets index 3 (column 4), and the 29th
            ' gets index 31, which is lblDay45.
            Assert.Equal("1", Cell(cal, "lblDay41").Text)
            Assert.Equal("29", Cell(cal, "lblDay45").Text)
            Assert.Equal("", Cell(cal, "lblDay55").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MarkedDaysAndTheCurrentDayTakeTheirColours()
        Dim cal As New ucMonthCalendar("202403")
        cal.SetDays = {#3/5/2024#, #3/20/2024#}
        cal.MarkColor = Color.Yellow
        cal.MarkFontColor = Color.Red
        cal.NowDateColor = Color.Blue
        cal.NowDateFontColor = Color.White
        ' The current day is also a marked day, and the current-day colours must win there.
        cal.NowDays = #3/20/2024#
        Using frm As Form = Shown(cal)
            Assert.Equal(Color.Yellow, DayCell(cal, #3/5/2024#).BackColor)
            Assert.Equal(Color.Red, DayCell(cal, #3/5/2024#).ForeColor)
            Assert.Equal(Color.Blue, DayCell(cal, #3/20/2024#).BackColor)
            Assert.Equal(Color.White, DayCell(cal, #3/20/2024#).ForeColor)
            ' An unmarked day that is not current keeps WhiteSmoke.
            Assert.Equal(Color.WhiteSmoke, DayCell(cal, #3/6/2024#).BackColor)

            ' Moving the current day gives the old one back its mark.
            cal.NowDays = #3/6/2024#
            Assert.Equal(Color.Yellow, DayCell(cal, #3/20/2024#).BackColor)
            Assert.Equal(Color.Blue, DayCell(cal, #3/6/2024#).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ClicksAndArrowKeysRaiseTheMatchingEventWithTheDay()
        Dim cal As New ucMonthCalendar("202403")
        Dim seen As New List(Of String)
        AddHandler cal.ucMonthCalendar_DayEnter, Sub() seen.Add("Enter " & cal.NextDays.ToString("MMdd"))
        AddHandler cal.ucMonthCalendar_DayChange, Sub() seen.Add("Change " & cal.NextDays.ToString("MMdd"))
        AddHandler cal.ucMonthCalendar_DayLeave, Sub() seen.Add("Leave " & cal.NextDays.ToString("MMdd"))
        AddHandler cal.ucMonthCalendar_DayDoubleClick, Sub() seen.Add("Double " & cal.NextDays.ToString("MMdd"))
        ' The protected handlers of Control are called through reflection to simulate input on the
        ' day labels.
        Dim onMouseClick As MethodInfo = GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim onMouseDoubleClick As MethodInfo = GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim onPreviewKeyDown As MethodInfo = GetType(Control).GetMethod("OnPreviewKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim left As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        Using frm As Form = Shown(cal)
            cal.NowDays = #3/10/2024#
            onMouseClick.Invoke(DayCell(cal, #3/12/2024#), {left})
            onMouseClick.Invoke(DayCell(cal, #3/10/2024#), {left})
            onMouseClick.Invoke(DayCell(cal, #3/12/2024#), {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
            onMouseDoubleClick.Invoke(DayCell(cal, #3/12/2024#), {left})
            cal.NowDays = #2/10/2024#
            onMouseClick.Invoke(DayCell(cal, #3/12/2024#), {left})
            ' Only three events are recorded. Clicking the current day and the right click add
            ' nothing, and the double-click reports NextDays as 0310. Once the current day is in
            ' February, clicking a March day raises DayEnter instead of DayChange.
            Assert.Equal({"Change 0312", "Double 0310", "Enter 0312"}, seen)

            seen.Clear()
            cal.NowDays = #3/10/2024#
            onPreviewKeyDown.Invoke(cal, {New PreviewKeyDownEventArgs(Keys.Right)})
            onPreviewKeyDown.Invoke(cal, {New PreviewKeyDownEventArgs(Keys.Down)})
            cal.NowDays = #3/3/2024#
            onPreviewKeyDown.Invoke(cal, {New PreviewKeyDownEventArgs(Keys.Up)})
            ' 0317 is seven days after 3/10, not after 3/11, so the Right key left NowDays at
            ' 3/10. Up from 3/3 reaches 2/25 outside the month and raises DayLeave.
            Assert.Equal({"Change 0311", "Change 0317", "Leave 0225"}, seen)
        End Using
    End Sub
End Class

Public Class DateBoxTest
    <Fact>
    Public Sub ValueIsClampedInto1900To2099()
        Dim box As New DRADEREXDateBox()
        box.Value = #1/1/1850#
        ' Values below the range are raised to 1900-01-01 and values above it are lowered to
        ' 2099-12-31.
        Assert.Equal(#1/1/1900#, box.Value)
        box.Value = #1/1/2150#
        Assert.Equal(#12/31/2099#, box.Value)
    End Sub

    <Fact>
    Public Sub EraPatternEditsInWesternFormAndShowsTheEraWhenFocusLeaves()
        Using frm As New Form()
            ' The extra text box exists only to take the focus away from the date box.
            Dim other As New TextBox()
            Dim box As New DRADEREXDateBox()
            frm.Controls.Add(other)
            frm.Controls.Add(box)
            box.Format = DateTimePickerFormat.Custom
            box.CustomFormat = "ggy年M月d日"
            frm.Show()
            Application.DoEvents()
            box.Value = #3/5/2024#
            ' With an era pattern, CustomFormat is replaced by the date already written with its
            ' era.
            Assert.Equal("令和6年3月5日", box.CustomFormat)

            box.Focus()
            Application.DoEvents()
            ' While focused, the box edits in the current culture's short date pattern.
            Assert.Equal(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, box.CustomFormat)

            other.Focus()
            Application.DoEvents()
            Assert.Equal("令和6年3月5日", box.CustomFormat)
        End Using
    End Sub
End Class
