' Holds process-wide settings in module-level fields behind properties, conversions that turn
' Nothing, blank or DBNull input into 0 or "", Shift_JIS byte-based substring helpers, and logging
' wrappers. The byte helpers encode the string to Shift_JIS, slice the byte array, decode the
' slice and drop one trailing "・" character, whether or not it was in the input. GfnLeftB
' delegates to the three-argument GfnMidB. The log wrappers and GsbError all forward to MclsLog,
' so clsLog must be assigned before any of them runs, and ErrMsgDispFlag decides whether GsbError
' also shows a message box.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' 共通定数、共通関数モジュールクラス
''' </summary>
''' <remarks>共通定数、共通関数などを管理する</remarks>
Public Module Cmn

#Region "クラス変数"
    ''' <summary>
    ''' Defaults to the full path of the executing assembly file, including the file name, not just
    ''' its folder; the setter can replace it.
    ''' </summary>
    Private MstrAppPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
    ''' <summary>アプリケーションのパス</summary>
    Public Property AppPath() As String
        Set(value As String)
            MstrAppPath = value
        End Set
        Get
            Return MstrAppPath
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until clsLog is set, and every log method below dereferences it without a
    ''' check, so logging before assignment throws NullReferenceException.
    ''' </summary>
    Private MclsLog As GalnoLio.GalnoLio
    ''' <summary>Logクラス</summary>
    Public Property clsLog() As GalnoLio.GalnoLio
        Set(value As GalnoLio.GalnoLio)
            MclsLog = value
        End Set
        Get
            Return MclsLog
        End Get
    End Property

    Private MblnErrMsgDispFlag As Boolean = False
    ''' <summary>エラーメッセージ表示フラグ（初期値:False）</summary>
    Public Property ErrMsgDispFlag() As Boolean
        Set(value As Boolean)
            MblnErrMsgDispFlag = value
        End Set
        Get
            Return MblnErrMsgDispFlag
        End Get
    End Property

    Private MstrAppName As String = ""
    ''' <summary>アプリケーション名</summary>
    Public Property AppName() As String
        Set(value As String)
            MstrAppName = value
        End Set
        Get
            Return MstrAppName
        End Get
    End Property

    Private MblnMemoryDispFlag As Boolean = False
    Public Property MemoryDispFlag() As Boolean
        Set(value As Boolean)
            MblnMemoryDispFlag = value
        End Set
        Get
            Return MblnMemoryDispFlag
        End Get
    End Property

    Private MblnDebugModeFlag As Boolean = False
    ''' <summary>デバッグモードフラグ(初期値:False)</summary>
    Public Property DebugModeFlag() As Boolean
        Set(value As Boolean)
            MblnDebugModeFlag = value
        End Set
        Get
            Return MblnDebugModeFlag
        End Get
    End Property
#End Region

#Region "共通関数"

    ''' <summary>文字列をDecimalへ変換する</summary>
    ''' <param name="VobjVal">変換する値</param>
    ''' <returns>変換後のDecimal値</returns>
    Public Function GfnCDec(ByVal VobjVal As Object) As Decimal

        ' Checks run in order: Nothing, then blank after trimming, then DBNull.
        ' DBNull.Value.ToString is an empty string, so DBNull already returns 0 at the blank
        ' check. Non-numeric text such as "abc" makes CDec throw InvalidCastException, while
        ' "12.5" gives 12.5.
        GfnCDec = 0

        '引数がNullの場合に戻り値を返して終了 
        If VobjVal Is Nothing Then
            Return 0
        End If

        '引数が空文字の場合に戻り値を返して終了 
        If VobjVal.ToString.Trim = "" Then
            Return GfnCDec
        End If

        'Null判定 
        If Not VobjVal.Equals(DBNull.Value) Then
            GfnCDec = CDec(VobjVal)
        End If

    End Function
    ''' <summary>文字列をIntegerへ変換する</summary>
    ''' <param name="VobjVal">変換する値</param>
    ''' <returns>変換後のInteger値</returns>
    Public Function GfnCInt(ByVal VobjVal As Object) As Integer

        GfnCInt = 0

        '引数がNullの場合に戻り値を返して終了 
        If VobjVal Is Nothing Then
            Return 0
        End If

        '引数が空文字の場合に戻り値を返して終了 
        If VobjVal.ToString.Trim = "" Then
            Return GfnCInt
        End If

        'Null判定 
        If Not VobjVal.Equals(DBNull.Value) Then
            ' CInt rounds halves to even, so "2.5" gives 2 and "3.5" gives 4, and values outside
            ' the Integer range throw OverflowException.
            GfnCInt = CInt(VobjVal)
        End If

    End Function
    ''' <summary>値をStringへ変換する</summary>
    ''' <param name="VobjVal">変換する値</param>
    ''' <returns>変換後のString値</returns>
    Public Function GfnCStr(ByVal VobjVal As Object) As String

        GfnCStr = ""

        '引数がNullの場合に戻り値を返して終了
        If VobjVal Is Nothing Then
            Return ""
        End If

        'Null判定 
        If Not VobjVal.Equals(DBNull.Value) Then
            GfnCStr = CStr(VobjVal)
        End If

    End Function
    ''' <summary>バイト数を取得する</summary>
    ''' <param name="VstrTarget">検査対象文字列</param>
    ''' <returns>バイト数</returns>
    ''' <remarks>バイト数を取得する</remarks>
    Public Function GfnLenB(ByVal VstrTarget As String) As Integer

        ' Full-width characters count as 2 bytes and ASCII as 1, so "あa" gives 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(VstrTarget)


    End Function

    ''' <summary>指定したバイト数を文字列から取り出す</summary>
    ''' <param name="VstrTarget">対象文字列</param>
    ''' <param name="VintByteSize">取り出すバイト数</param>
    ''' <returns>取り出した文字列</returns>
    Public Function GfnLeftB(ByVal VstrTarget As String, ByVal VintByteSize As Integer) As String

        Dim strResult As String

        ' Positions are 1-based. This result has already had one trailing "・" removed by GfnMidB,
        ' so the check below can remove a second one: "ab・・" with 6 bytes becomes "ab".
        strResult = GfnMidB(VstrTarget, 1, VintByteSize)

        If Right(strResult, 1) = "・" Then
            strResult = Left(strResult, strResult.Length - 1)
        End If

        Return strResult

    End Function

    ''' <summary>指定した位置から文字列を取り出す</summary>
    ''' <param name="VstrTarget">対象文字列</param>
    ''' <param name="VintStart">取り出し開始バイト位置</param>
    ''' <returns>取り出した文字列</returns>
    Public Function GfnMidB(ByVal VstrTarget As String, ByVal VintStart As Integer) As String

        Dim byteSjis() As Byte
        Dim sjs As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteSjis = sjs.GetBytes(VstrTarget)

        Dim strResult As String
        ' Converts the 1-based start to a 0-based offset and reads every byte to the end; "abcde"
        ' from 3 gives offset 2, count 3, "cde". A start below 1 or beyond length plus 1 makes
        ' GetString throw ArgumentOutOfRangeException.
        strResult = sjs.GetString(byteSjis, VintStart - 1, byteSjis.Length - VintStart + 1)

        ' Right on an empty result returns "", so nothing is trimmed.
        If Right(strResult, 1) = "・" Then
            strResult = Left(strResult, strResult.Length - 1)
        End If

        Return strResult

    End Function

    ''' <summary>指定した位置から文字列を取り出す</summary>
    ''' <param name="VstrTarget">対象文字列</param>
    ''' <param name="VintStart">取り出し開始バイト位置</param>
    ''' <param name="VintByteSize">取り出すバイト数</param>
    ''' <returns>取り出した文字列</returns>
    Public Function GfnMidB(ByVal VstrTarget As String, ByVal VintStart As Integer, ByVal VintByteSize As Integer) As String

        Dim byteSjis() As Byte
        Dim sjs As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteSjis = sjs.GetBytes(VstrTarget)

        Dim strResult As String
        ' Offset plus count must stay inside the byte array or GetString throws; "abcdef" with
        ' start 2 and size 3 reads offset 1, count 3, giving "bcd".
        strResult = sjs.GetString(byteSjis, VintStart - 1, VintByteSize)

        If Right(strResult, 1) = "・" Then
            strResult = Left(strResult, strResult.Length - 1)
        End If

        Return strResult

    End Function
    ''' <summary>指定したバイト数を文字列から取り出す</summary>
    ''' <param name="VstrTarget">対象文字列</param>
    ''' <param name="VintByteSize">取り出すバイト数</param>
    Public Function GfnRightB(ByVal VstrTarget As String, ByVal VintByteSize As Integer) As String

        Dim byteSjis() As Byte
        Dim sjs As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        byteSjis = sjs.GetBytes(VstrTarget)

        Dim strResult As String
        ' Takes the last VintByteSize bytes; a size larger than the byte length gives a negative
        ' offset and an exception.
        strResult = sjs.GetString(byteSjis, byteSjis.Length - VintByteSize, VintByteSize)

        If Right(strResult, 1) = "・" Then
            strResult = Left(strResult, strResult.Length - 1)
        End If

        Return strResult

    End Function
#End Region

#Region "ログ出力関連"
    Public Sub GsbOutputLogDebug(strLog As String)
        MclsLog.GsbDebug(strLog)
    End Sub
    Public Sub GsbOutputLogInfo(strLog As String)
        MclsLog.GsbInfo(strLog)
    End Sub
    Public Sub GsbOutputLogWarn(strLog As String)
        MclsLog.GsbWarn(strLog)
    End Sub
    Public Sub GsbOutputLogError(strLog As String)
        MclsLog.GsbErr(strLog)
    End Sub

    ''' <summary>エラーログ出力とメッセージボックス表示</summary>
    ''' <param name="VstrErrorString">エラーメッセージ</param>
    ''' <remarks>エラーログ出力を行いエラーメッセージを表示する</remarks>
    Public Sub GsbError(ByVal VstrErrorString As String)

        ' The error is logged before any box appears, so it is recorded even when display is off;
        ' the modal box then blocks the caller until it is closed.
        GsbOutputLogError(VstrErrorString)

        'エラーメッセージの表示
        If MblnErrMsgDispFlag = True Then
            MsgBox(VstrErrorString, MsgBoxStyle.Critical, "エラー")
        End If

    End Sub

#End Region

End Module
