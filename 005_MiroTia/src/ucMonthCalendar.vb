''' <summary>
''' 月カレンダー
''' </summary>
''' <remarks></remarks>
Public Class ucMonthCalendar
    ''' <summary>
    ''' 設定した日にち入力時イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ucMonthCalendar_DayEnter As EventHandler
    ''' <summary>
    ''' 設定した日にちからの外部に移動時イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ucMonthCalendar_DayLeave As EventHandler
    ''' <summary>
    ''' 他の日にち変更時イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ucMonthCalendar_DayChange As EventHandler
    ''' <summary>
    ''' DoubleClick時イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ucMonthCalendar_DayDoubleClick As EventHandler

    ''' <summary>
    ''' False until dispCalendar first runs to its end. Until then the property setters only store
    ''' their values, and the grid is drawn later by the Load handler.
    ''' </summary>
    Private flgDisp As Boolean
    ''' <summary>
    ''' Weekday names are taken from the header labels once, before dispCalendar overwrites their
    ''' text. Rotating by WeekOfTop therefore always starts from the designer's order (index 0 =
    ''' Sunday) and not from text that has already been rotated.
    ''' </summary>
    Private strWeeks() As String                    '曜日
    Private ctrlWeeks() As Label                    '曜日コントロール配列
    ''' <summary>
    ''' 42 day cells, 6 weeks of 7 columns, stored week by week, so a cell's index is week * 7 +
    ''' column. The worst case, 6 leading blanks plus 31 days = 37 cells, still fits.
    ''' </summary>
    Private ctrlDays() As Label                     '日にちコントロール配列
    ''' <summary>
    ''' Set by an arrow-key press and cleared on every Leave. It lets the Leave handler tell a focus
    ''' loss caused by arrow navigation from any other focus loss.
    ''' </summary>
    Private leaveFlag As Boolean
    ''' <summary>
    ''' Weekday index (Sunday = 0) shown in the first column. Values from 0 to 6 keep the remainders
    ''' in dispCalendar, dispMark and dispDay within 0..6.
    ''' </summary>
    Private intWeekOfTop As Integer
    Private dtmYearMonth As DateTime                '対象年月
    ''' <summary>
    ''' Matched with Contains, which uses exact DateTime equality. The grid builds its dates at
    ''' midnight, so entries carrying a time of day are never marked.
    ''' </summary>
    Private dtmSetDate() As DateTime                '印を付ける日にち
    Private dtmNowDate As DateTime                  '現在日
    ''' <summary>
    ''' Candidate date from the last arrow key or click, set by changeDate. NowDays resets it to the
    ''' current date.
    ''' </summary>
    Private dtmNextDate As DateTime                 '対象日
    ''' <summary>
    ''' Parallel to dtmSetDate: entry i is the code for date i, and NowYoubiCD reads it by that
    ''' index.
    ''' </summary>
    Private strYoubiCD() As String                  '曜日コード
    Private strNowYoubiCD As String                 '対象曜日コード
    Private clrMark As Color                        '印を付ける日にちの目印の色
    Private clrMarkFont As Color                    '印を付ける日にちの目印の(テキスト)色
    Private clrNowDate As Color                     '現在日付
    Private clrNowDateFont As Color                 '現在(テキスト)色
    ''' <summary>
    ''' 月カレンダー(ＰＧ仕様書には記載なし)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal SetYearMonth As String = "")

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ' Weekday names come from the designer's header labels (lblWeek1 is Sunday); the day cells
        ' are lblDay<column><week>, taken week by week.
        ctrlWeeks = {lblWeek1, lblWeek2, lblWeek3, lblWeek4, lblWeek5, lblWeek6, lblWeek7}
        ' Captured here because the weekday loop in dispCalendar replaces each header label's
        ' Text.
        strWeeks = ctrlWeeks.Select(Function(lbl) lbl.Text).ToArray()
        ctrlDays = {lblDay11, lblDay21, lblDay31, lblDay41, lblDay51, lblDay61, lblDay71,
                    lblDay12, lblDay22, lblDay32, lblDay42, lblDay52, lblDay62, lblDay72,
                    lblDay13, lblDay23, lblDay33, lblDay43, lblDay53, lblDay63, lblDay73,
                    lblDay14, lblDay24, lblDay34, lblDay44, lblDay54, lblDay64, lblDay74,
                    lblDay15, lblDay25, lblDay35, lblDay45, lblDay55, lblDay65, lblDay75,
                    lblDay16, lblDay26, lblDay36, lblDay46, lblDay56, lblDay66, lblDay76}
        ' An empty or blank argument leaves the month unset. Otherwise the month is only stored
        ' here, because flgDisp is still False and the Load handler draws it.
        If SetYearMonth.Trim <> "" Then
            Me.YearMonth = SetYearMonth
        End If
    End Sub

    ''' <summary>
    ''' 対象の週数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WeekOfTop() As Integer
        Get
            Return intWeekOfTop
        End Get
        Set(ByVal value As Integer)
            intWeekOfTop = value
            If flgDisp Then
                dispCalendar()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 対象の年月
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property YearMonth() As String
        Get
            Return dtmYearMonth.ToString("yyyyMM")
        End Get
        Set(ByVal value As String)
            ' Any value that is not exactly a four-digit year followed by a two-digit month throws
            ' FormatException to the caller, and the month is left unchanged.
            dtmYearMonth = Date.ParseExact(value, "yyyyMM", Globalization.CultureInfo.InvariantCulture)
            If flgDisp Then
                ' Redrawn as on Load: the layout, then marks, then the current date.
                Call ucMonthCalendar_Load(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 印を付ける日にちリスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SetDays() As DateTime()
        Get
            Return dtmSetDate
        End Get
        Set(ByVal value As DateTime())
            dtmSetDate = value
            If flgDisp Then
                Call dispMark()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 現在日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NowDays() As DateTime
        Get
            Return dtmNowDate
        End Get
        Set(ByVal value As DateTime)
            If flgDisp Then
                ' The old highlight must be cleared before dtmNowDate is replaced, because dispDay
                ' locates its cell from dtmNowDate. It is cleared only when that date is in the
                ' shown month.
                If dtmNowDate.Year = dtmYearMonth.Year AndAlso dtmNowDate.Month = dtmYearMonth.Month Then
                    Call dispDay(False)
                End If
                dtmNowDate = value
                ' The new date is highlighted only if it falls in the shown month. A date in
                ' another month changes the field but paints nothing.
                If dtmNowDate.Year = dtmYearMonth.Year AndAlso dtmNowDate.Month = dtmYearMonth.Month Then
                    Call dispDay(True)
                End If
            End If
            ' Assigned again outside the If so the value is kept even before the first draw.
            ' Setting the current date also drops any pending candidate in NextDays.
            dtmNowDate = value
            dtmNextDate = value
        End Set
    End Property

    ''' <summary>
    ''' 次の日にち(戻る日にちを終わり日にち)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NextDays() As DateTime
        Get
            Return dtmNextDate
        End Get
    End Property

    ''' <summary>
    ''' 印の色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MarkColor() As Color
        Get
            Return clrMark
        End Get
        Set(ByVal value As Color)
            clrMark = value
            If flgDisp Then
                Call dispMark()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 印の色(テキスト)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MarkFontColor() As Color
        Get
            Return clrMarkFont
        End Get
        Set(ByVal value As Color)
            clrMarkFont = value
            If flgDisp Then
                Call dispMark()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 現在日付用の背景色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NowDateColor() As Color
        Get
            Return clrNowDate
        End Get
        Set(ByVal value As Color)
            clrNowDate = value
            If flgDisp Then
                ' Only repaints the current-date cell. Marked cells keep their colors until
                ' dispMark or a redraw.
                If dtmNowDate.Year = dtmYearMonth.Year AndAlso dtmNowDate.Month = dtmYearMonth.Month Then
                    Call dispDay(True)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 現在日付用の背景色(テキスト)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NowDateFontColor() As Color
        Get
            Return clrNowDateFont
        End Get
        Set(ByVal value As Color)
            clrNowDateFont = value
            If flgDisp Then
                If dtmNowDate.Year = dtmYearMonth.Year AndAlso dtmNowDate.Month = dtmYearMonth.Month Then
                    Call dispDay(True)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 印をつける日にちの曜日コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SetYoubiCD() As String()
        Get
            Return strYoubiCD
        End Get
        Set(ByVal value As String())
            strYoubiCD = value
        End Set
    End Property

    ''' <summary>
    ''' 対象の日にちを曜日コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NowYoubiCD() As String
        Get
            Return strNowYoubiCD
        End Get
        Set(ByVal value As String)
            ' The assigned value is ignored. The result starts as the current-culture abbreviated
            ' weekday name of dtmNowDate.
            strNowYoubiCD = dtmNowDate.ToString("ddd")
            Dim i As Long
            ' When SetDays is Nothing the bound is 0 - 1, so the loop does not run and the weekday
            ' name stays.
            For i = 0 To If(IsNothing(dtmSetDate), 0, dtmSetDate.Count) - 1 Step 1
                If dtmNowDate = dtmSetDate(i) Then
                    ' The first SetDays entry equal to the current date wins. SetYoubiCD must
                    ' therefore be at least as long as that index.
                    strNowYoubiCD = strYoubiCD(i)
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' 対象年月を表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dispCalendar()
        Dim dtmToday As DateTime
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Try
            'ヘッダー表示
            lblYearMonth.Text = dtmYearMonth.ToString("yyyy年 MM月")
            '曜日表示
            For i = 0 To 7 - 1
                ' Column i shows weekday (i + WeekOfTop) Mod 7. For example, with WeekOfTop = 1
                ' the columns run Monday through Sunday, and Sunday lands in the last column.
                k = (i + intWeekOfTop) Mod 7
                ctrlWeeks(i).Text = strWeeks(k)
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ' Colors follow the weekday index rather than the column, so Sunday (0) and
                ' Saturday (6) keep their colors wherever the rotation puts them.
                Select Case k
                    Case 0
                        ctrlWeeks(i).BackColor = Color.Pink
                    Case 6
                        ctrlWeeks(i).BackColor = Color.Aquamarine
                    Case Else
                        ctrlWeeks(i).BackColor = Color.LightGray
                End Select
            Next i
            '年月の１日の前に空白部分
            k = (7 + dtmYearMonth.DayOfWeek - intWeekOfTop) Mod 7
            '空白部分
            For i = 0 To k - 1 Step 1
                ' k = (7 + weekday of the 1st - WeekOfTop) Mod 7 leading blanks. For example, a
                ' month starting on Wednesday (3) with WeekOfTop = 1 gives (7 + 3 - 1) Mod 7 = 2,
                ' so the 1st goes in cell 2. Blank cells are disabled and carry an empty Tag.
                ctrlDays(i).Text = ""
                ctrlDays(i).Tag = ""
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ctrlDays(i).BackColor = Color.WhiteSmoke
                ctrlDays(i).Enabled = False
            Next i

            '年月の末日を求める
            j = Date.DaysInMonth(dtmYearMonth.Year, dtmYearMonth.Month)
            'iは空白部分のカウント
            dtmToday = New Date(dtmYearMonth.Year, dtmYearMonth.Month, 1)
            ' i carries on from the blank loop, where it ended at k. With 2 blanks and 31 days
            ' this fills cells 2 to 32, and each Tag holds that cell's midnight Date for the click
            ' handler.
            For i = i To k + j - 1 Step 1
                ctrlDays(i).Text = dtmToday.Day.ToString
                ctrlDays(i).Tag = dtmToday
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ctrlDays(i).BackColor = Color.WhiteSmoke
                ctrlDays(i).Enabled = True
                dtmToday = dtmToday.AddDays(1)
            Next i
            '配列の最後まで空白を入れる
            For i = i To ctrlDays.Count - 1 Step 1
                ' The remaining cells up to 41 are blanked the same way as the leading ones, so no
                ' text is left over from a longer previously shown month.
                ctrlDays(i).Text = ""
                ctrlDays(i).Tag = ""
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ctrlDays(i).BackColor = Color.WhiteSmoke
                ctrlDays(i).Enabled = False
            Next i

            ' Reached only when no exception occurred. After this, the property setters redraw
            ' directly.
            flgDisp = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 日にちマーク表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dispMark()
        Try
            Dim dtmToday As DateTime
            Dim i As Integer
            Dim j As Integer

            '年月の１日の前に空白部分
            j = (7 + dtmYearMonth.DayOfWeek - intWeekOfTop) Mod 7
            ' Uses the same blank count as dispCalendar so the colors line up with the drawn day
            ' numbers. Only colors change here; the text and Tags stay as dispCalendar left them.
            For i = 0 To j - 1 Step 1
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ctrlDays(i).BackColor = Color.WhiteSmoke
            Next i

            '年月の末日を求める
            Dim intDays As Integer = Date.DaysInMonth(dtmYearMonth.Year, dtmYearMonth.Month)

            ''月の日にちをはる
            'iは空白部分のカウント
            dtmToday = New Date(dtmYearMonth.Year, dtmYearMonth.Month, 1)
            ' i equals j here, because the blank loop ends there, or never starts when j is 0. A
            ' redraw of marks resets every day cell, so it also clears the current-date highlight;
            ' Load therefore calls dispDay after this.
            For i = i To j + intDays - 1 Step 1
                If Not IsNothing(dtmSetDate) AndAlso dtmSetDate.Contains(dtmToday) Then
                    ctrlDays(i).ForeColor = clrMarkFont
                    ctrlDays(i).BackColor = clrMark
                Else
                    ctrlDays(i).ForeColor = SystemColors.ControlText
                    ctrlDays(i).BackColor = Color.WhiteSmoke
                End If
                dtmToday = dtmToday.AddDays(1)
            Next i
            '配列の最後まで空白を入れる
            For i = i To ctrlDays.Count - 1 Step 1
                ctrlDays(i).ForeColor = SystemColors.ControlText
                ctrlDays(i).BackColor = Color.WhiteSmoke
            Next i
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 現在日表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dispDay(ByVal Setflag As Boolean)
        Dim intBlanks As Integer
        Dim intLastDay As Integer
        Dim dtmToday As DateTime
        Dim index As Integer
        Try
            '年月の１日の前に空白部分
            intBlanks = (7 + dtmYearMonth.DayOfWeek - intWeekOfTop) Mod 7
            '年月の末日を求める
            intLastDay = Date.DaysInMonth(dtmYearMonth.Year, dtmYearMonth.Month)
            '現在日に表示
            dtmToday = dtmNowDate
            ' The cell index is the number of blanks plus the day minus 1. For example, 2 blanks
            ' and the 15th give cell 16.
            index = intBlanks + dtmNowDate.Day - 1
            If Setflag Then
                ctrlDays(index).ForeColor = clrNowDateFont
                ctrlDays(index).BackColor = clrNowDate
            Else
                ' With Setflag False the cell returns to the color dispMark would give it, so
                ' clearing the current date does not erase a mark on that day.
                If Not IsNothing(dtmSetDate) AndAlso dtmSetDate.Contains(dtmToday) Then
                    ctrlDays(index).ForeColor = clrMarkFont
                    ctrlDays(index).BackColor = clrMark
                Else
                    ctrlDays(index).ForeColor = SystemColors.ControlText
                    ctrlDays(index).BackColor = Color.WhiteSmoke
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 対象の日にちをかえる
    ''' </summary>
    ''' <param name="VstrDate"></param>
    ''' <remarks></remarks>
    Private Function changeDate(ByVal VstrDate As Date) As Integer
        Dim intRet As Integer
        Dim startDay As Date
        intRet = -1
        Try
            ' Compares against the current date, not against NextDays. This method changes neither
            ' dtmNowDate nor any cell color.
            startDay = dtmNowDate
            dtmNextDate = VstrDate  '戻る日にちを
            ''対象月カレンダー表示のときだけ
            If (dtmYearMonth.Year = VstrDate.Year) And (dtmYearMonth.Month = VstrDate.Month) Then
                '現在月のカレンダー内Entry
                If (VstrDate.Year <> startDay.Year) OrElse (VstrDate.Month <> startDay.Month) Then
                    ' 1: the target is in the shown month, but the current date is in a different
                    ' month.
                    intRet = 1
                    Exit Try
                End If
                If (VstrDate.Day <> startDay.Day) Then
                    ' 2: the target is in the same month as the current date, on a different day.
                    intRet = 2
                    Exit Try
                End If
            Else
                'カレンダー外に
                intRet = 3
                ' 3: the target lies outside the shown month, whatever the current date.
                Exit Try
            End If
            ' 0: the target equals the current date's day in the shown month. -1 is returned only
            ' when an exception lands in the Catch.
            intRet = 0
        Catch ex As Exception

        End Try
        Return intRet
    End Function

    Private Sub ucMonthCalendar_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' Order matters: layout first, then marks over plain cells, then the current-date
            ' highlight over any mark.
            Call dispCalendar()
            Call dispMark()
            If dtmNowDate.Year = dtmYearMonth.Year AndAlso dtmNowDate.Month = dtmYearMonth.Month Then
                Call dispDay(True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ucMonthCalendar_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        Dim dataFound As Boolean = False
        Dim ControlName As ucMonthCalendar = CType(sender, ucMonthCalendar)
        Dim intRet As Integer
        ' Each arrow key moves from the current date, not from NextDays. Repeated presses without
        ' NowDays being set therefore all step from the same starting day.
        Dim selectDate As Date = dtmNowDate
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up        ' 1行上
                selectDate = DateAdd(DateInterval.Day, -7, selectDate)
                dataFound = True
            Case Windows.Forms.Keys.Down      ' 1行下
                selectDate = DateAdd(DateInterval.Day, 7, selectDate)
                dataFound = True
            Case Windows.Forms.Keys.Left      ' 1列前
                selectDate = DateAdd(DateInterval.Day, -1, selectDate)
                dataFound = True
            Case Windows.Forms.Keys.Right     ' 1列後
                selectDate = DateAdd(DateInterval.Day, 1, selectDate)
                dataFound = True
        End Select
        If dataFound Then
            leaveFlag = True
            ' A move that crosses into another year is ignored, so no event is raised and NextDays
            ' is not updated.
            If selectDate.Year = dtmNowDate.Year Then
                ' Result 0 raises nothing. The PreviewKeyDownEventArgs are passed on as plain
                ' EventArgs.
                intRet = changeDate(selectDate)
                If intRet = 1 Then
                    RaiseEvent ucMonthCalendar_DayEnter(Me, CType(e, EventArgs))
                ElseIf intRet = 2 Then
                    RaiseEvent ucMonthCalendar_DayChange(Me, CType(e, EventArgs))
                ElseIf intRet = 3 Then
                    RaiseEvent ucMonthCalendar_DayLeave(Me, CType(e, EventArgs))
                End If
            End If
        End If
    End Sub

    Private Sub ucMonthCalendar_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        Dim ControlName As ucMonthCalendar = CType(sender, ucMonthCalendar)
        ' A focus loss right after an arrow-key press takes focus back, but only while the current
        ' date is in the shown month.
        If dtmYearMonth.Year = dtmNowDate.Year AndAlso dtmYearMonth.Month = dtmNowDate.Month AndAlso leaveFlag Then
            Me.Focus()
        End If
        leaveFlag = False
    End Sub

    Private Sub lblDay_Click(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblDay11.MouseClick, lblDay12.MouseClick, lblDay13.MouseClick, lblDay14.MouseClick, lblDay15.MouseClick, lblDay16.MouseClick, lblDay21.MouseClick, lblDay22.MouseClick, lblDay23.MouseClick, lblDay24.MouseClick, lblDay25.MouseClick, lblDay26.MouseClick, lblDay31.MouseClick, lblDay32.MouseClick, lblDay33.MouseClick, lblDay34.MouseClick, lblDay35.MouseClick, lblDay36.MouseClick, lblDay41.MouseClick, lblDay42.MouseClick, lblDay43.MouseClick, lblDay44.MouseClick, lblDay45.MouseClick, lblDay46.MouseClick, lblDay51.MouseClick, lblDay52.MouseClick, lblDay53.MouseClick, lblDay54.MouseClick, lblDay55.MouseClick, lblDay56.MouseClick, lblDay61.MouseClick, lblDay62.MouseClick, lblDay63.MouseClick, lblDay64.MouseClick, lblDay65.MouseClick, lblDay66.MouseClick, lblDay71.MouseClick, lblDay72.MouseClick, lblDay73.MouseClick, lblDay74.MouseClick, lblDay75.MouseClick, lblDay76.MouseClick
        Try
            Dim lblDay As Label = CType(sender, Label)
            Dim intRet As Integer
            ' Only the left button moves the selection; other buttons leave NextDays unchanged.
            If Not e.Button = Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If
            ' The Tag holds the Date that dispCalendar stored. A click can only reach cells of the
            ' shown month, so the result is 0, 1 or 2, and DayLeave is never raised from here.
            intRet = changeDate(CDate(lblDay.Tag))
            If intRet = 1 Then
                RaiseEvent ucMonthCalendar_DayEnter(Me, CType(e, EventArgs))
            ElseIf intRet = 2 Then
                RaiseEvent ucMonthCalendar_DayChange(Me, CType(e, EventArgs))
            End If
            ' Taking focus lets later arrow keys reach the PreviewKeyDown handler.
            Me.[Select]()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblDay_DoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblDay11.MouseDoubleClick, lblDay12.MouseDoubleClick, lblDay13.MouseDoubleClick, lblDay14.MouseDoubleClick, lblDay15.MouseDoubleClick, lblDay16.MouseDoubleClick, lblDay21.MouseDoubleClick, lblDay22.MouseDoubleClick, lblDay23.MouseDoubleClick, lblDay24.MouseDoubleClick, lblDay25.MouseDoubleClick, lblDay26.MouseDoubleClick, lblDay31.MouseDoubleClick, lblDay32.MouseDoubleClick, lblDay33.MouseDoubleClick, lblDay34.MouseDoubleClick, lblDay35.MouseDoubleClick, lblDay36.MouseDoubleClick, lblDay41.MouseDoubleClick, lblDay42.MouseDoubleClick, lblDay43.MouseDoubleClick, lblDay44.MouseDoubleClick, lblDay45.MouseDoubleClick, lblDay46.MouseDoubleClick, lblDay51.MouseDoubleClick, lblDay52.MouseDoubleClick, lblDay53.MouseDoubleClick, lblDay54.MouseDoubleClick, lblDay55.MouseDoubleClick, lblDay56.MouseDoubleClick, lblDay61.MouseDoubleClick, lblDay62.MouseDoubleClick, lblDay63.MouseDoubleClick, lblDay64.MouseDoubleClick, lblDay65.MouseDoubleClick, lblDay66.MouseDoubleClick, lblDay71.MouseDoubleClick, lblDay72.MouseDoubleClick, lblDay73.MouseDoubleClick, lblDay74.MouseDoubleClick, lblDay75.MouseDoubleClick, lblDay76.MouseDoubleClick
        Try
            If Not e.Button = Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If
            ' Raised for any left double-click without calling changeDate. The date is set by the
            ' MouseClick that precedes the double-click.
            RaiseEvent ucMonthCalendar_DayDoubleClick(Me, CType(e, EventArgs))
            Me.[Select]()
        Catch ex As Exception

        End Try
    End Sub

End Class
