'*********************************************
'   日付入力コントロール
'*********************************************

Partial Public Class DRADEREXDateBox
    Inherits System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' True once GetCustomFormat has saved Format and CustomFormat; only the CustomFormat setter
    ''' below clears it, so this class's own writes to MyBase.CustomFormat never replace the saved
    ''' pattern.
    ''' </summary>
    Private _GetFlag As Boolean = False
    Private _Format As System.Windows.Forms.DateTimePickerFormat
    ''' <summary>
    ''' Holds the user's custom pattern, while MyBase.CustomFormat is rewritten with display text by
    ''' the handlers below.
    ''' </summary>
    Private _CustomFormat As String = ""
    ''' <summary>
    ''' True when the saved pattern contains the era specifier "gg"; GetCustomFormat recomputes it
    ''' on every call.
    ''' </summary>
    Private _CustomNengoFlag As Boolean = False
    Private _FormatEdit As Windows.Forms.DateTimePickerFormat = Windows.Forms.DateTimePickerFormat.Short

    ''' <summary>
    ''' Picks the current-culture pattern shown while editing: Short gives ShortDatePattern, and any
    ''' other value gives LongDatePattern.
    ''' </summary>
    Property FormatEdit() As Windows.Forms.DateTimePickerFormat
        Get
            Return _FormatEdit
        End Get
        Set(ByVal value As Windows.Forms.DateTimePickerFormat)
            _FormatEdit = value
        End Set
    End Property

    '***Format=Customの場合、必ず独自書式が取得できるように Start
    'フォーマットを許可しない
    Shadows Property CustomFormat() As String
        Get
            Return MyBase.CustomFormat
        End Get
        Set(ByVal value As String)
            ' Clearing the flag makes the next GetCustomFormat read Format again and take this
            ' value as the new saved pattern.
            _GetFlag = False
            MyBase.CustomFormat = value
        End Set
    End Property
    '***Format=Customの場合、必ず独自書式が取得できるように End

    Public Shadows Property Value() As Date
        Get
            Return MyBase.Value
        End Get
        Set(ByVal value As Date)
            ' Clamps the date instead of letting the base control throw on out-of-range dates; for
            ' example, 1899/12/31 becomes 1900/01/01 and 2100/01/01 becomes 2099/12/31.
            Dim AMSval As Date = value
            If AMSval < MinDate Then AMSval = MinDate
            If AMSval > MaxDate Then AMSval = MaxDate
            MyBase.Value = AMSval
        End Set
    End Property

    '***コンストラクタ Start***
    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '初期化
        Me.Font = DRADEREXCtrlCmn.CtrlFont
        ' CDate parses these strings with the current culture, and the Value setter clamps to this
        ' range.
        Me.MinDate = CDate("1900 / 1 / 1")
        Me.MaxDate = CDate("2099 /12 /31")

        'イベントハンドラーの追加
        AddHandler Me.GotFocus, AddressOf FocusChangedHandler
        AddHandler Me.LostFocus, AddressOf FocusChangedHandler
        AddHandler Me.ValueChanged, AddressOf ValueChangedHandler
    End Sub

    ''' <summary>
    ''' Constructor used by the designer; adding the control to the container lets the container
    ''' dispose of it.
    ''' </summary>
    Public Sub New(ByVal cont As System.ComponentModel.IContainer)

        ' Windows フォーム デザイナーのサポートに必要です。
        cont.Add(Me)
        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '初期化
        Me.Font = DRADEREXCtrlCmn.CtrlFont
        Me.MinDate = CDate("1900 / 1 / 1")
        Me.MaxDate = CDate("2099 /12 /31")

        'イベントハンドラーの追加
        AddHandler Me.GotFocus, AddressOf FocusChangedHandler
        AddHandler Me.LostFocus, AddressOf FocusChangedHandler
        AddHandler Me.ValueChanged, AddressOf ValueChangedHandler
    End Sub
    '***コンストラクタ End***


    '日付入力用クラス

    Private Sub FocusChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' GotFocus and LostFocus share this handler, and Focused tells which of them fired.
        Try
            ' Must run first, because _Format and _CustomNengoFlag below come from it.
            GetCustomFormat()

            'FORMAT = 'Custom' のみ処理
            If _Format <> Windows.Forms.DateTimePickerFormat.Custom Then Exit Sub

            If Me.Focused = True Then
                'フォーカスを得た場合
                Globalization.CultureInfo.CurrentCulture.ClearCachedData()
                ' On focus the control switches to a real pattern, so the user edits date fields
                ' rather than the literal text that UpdateDisplayFormat wrote. The current
                ' calendar reports era 1 for today under the Gregorian calendar, which has a
                ' single era 1, and that decides between the culture pattern and the saved
                ' pattern.
                If _CustomNengoFlag = True Then
                    '独自設定表示
                    If System.Globalization.CultureInfo.CurrentCulture.Calendar.GetEra(Now) = 1 Then
                        '***和暦の置き換え always ture Start
                        '西暦表示
                        If _FormatEdit = Windows.Forms.DateTimePickerFormat.Short Then
                            MyBase.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                        Else
                            MyBase.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongDatePattern
                        End If
                        Exit Sub
                    End If
                        '***和暦の置き換え always ture End
                    '現在の設定
                    MyBase.CustomFormat = _CustomFormat

                Else
                    '***和暦の置き換え always ture Start
                    '日付様式設定で西暦表示している場合

                    If Globalization.CultureInfo.CurrentCulture.Calendar.GetEra(Now) = 1 Then
                        '元号
                        MyBase.CustomFormat = _CustomFormat
                    Else
                        '西暦
                        If _FormatEdit = Windows.Forms.DateTimePickerFormat.Short Then
                            MyBase.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                        Else
                            MyBase.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongDatePattern
                        End If
                        '***和暦の置き換え always ture End
                    End If

                End If

            Else
                'フォーカスを失った場合
                UpdateDisplayFormat()
            End If
        Catch ex As Exception
            ' Errors are reported here and not rethrown, so no exception leaves the focus event.
            VelraVo.Cmn.GsbError(ex.ToString)
        End Try

    End Sub

    Private Sub ValueChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Skips while focused so typing does not rewrite the pattern mid-edit; a value set
            ' while the control is unfocused refreshes the shown text.
            If Me.Focused = True Then Exit Sub

            'フォーカスを失った場合
            GetCustomFormat()

            'FORMAT = 'Custom' のみ処理
            If _Format <> Windows.Forms.DateTimePickerFormat.Custom Then Exit Sub

            UpdateDisplayFormat()
        Catch ex As Exception
            VelraVo.Cmn.GsbError(ex.ToString)
        End Try
    End Sub

    '独自Format編集後、表示用フォーマットに適用する
    Protected Overridable Sub UpdateDisplayFormat()
        Try
            'FORMAT = 'Custom' のみ処理
            If _Format <> Windows.Forms.DateTimePickerFormat.Custom Then Exit Sub

            ' Starts from the saved pattern, never from MyBase.CustomFormat, because that may
            ' already hold formatted text.
            Dim edit_fmt As String = _CustomFormat

            Globalization.CultureInfo.CurrentCulture.ClearCachedData()
            '独自表示
            If _CustomNengoFlag = True Then
                '元号設定

                Dim culture As New System.Globalization.CultureInfo("ja-JP")
                ' A ja-JP culture with JapaneseCalendar makes "gg" produce the Japanese era name
                ' and counts years from the start of that era; the resulting text, not a pattern,
                ' becomes the display format.
                Dim ReplaceJapaneseCalendar As New System.Globalization.JapaneseCalendar

                culture.DateTimeFormat.Calendar = ReplaceJapaneseCalendar

                Dim ff As DateTime = DateTime.Parse(CStr(Me.Value))
                edit_fmt = ff.ToString(edit_fmt, culture)
            Else
                '***和暦の置き換え always ture Start
                '日付様式設定で西暦表示している場合
                If System.Globalization.CultureInfo.CurrentCulture.Calendar.GetEra(Now) = 1 Then
                Else
                    ' Replaces the tokens with digits; for example, pattern "yyyy/MM/dd" with
                    ' value 2024-03-05 gives "2024/03/05". In the era-1 branch the pattern is left
                    ' as it is.
                    edit_fmt = edit_fmt.Replace("yyyy", Me.Value.Year.ToString("0000"))
                    edit_fmt = edit_fmt.Replace("MM", Me.Value.Month.ToString("00"))
                    edit_fmt = edit_fmt.Replace("dd", Me.Value.Day.ToString("00"))
                End If
                '***和暦の置き換え always ture End
            End If

            MyBase.CustomFormat = edit_fmt.ToString

        Catch ex As Exception
            ' Rethrown to the calling handler, which reports it through VelraVo.Cmn.GsbError.
            Throw ex
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Private Sub GetCustomFormat()
        Try
            ' Format and the pattern are read only once, until the CustomFormat setter clears the
            ' flag, so later changes to Format alone are not picked up.
            If _GetFlag = False Then
                _GetFlag = True
                _Format = Me.Format
                _CustomFormat = Me.CustomFormat
            End If

            _CustomNengoFlag = True
            ' InStr returns 0 when "gg" is absent; for example, "yyyy/MM/dd" clears the flag and
            ' "ggyy年" sets it.
            If InStr(_CustomFormat, "gg") = 0 Then
                _CustomNengoFlag = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
