' Runs JV-Link jobs from a WPF dialog: it reads JV-Data into the local BriraRen database (normal,
' this-week or setup), downloads silk and course images into image tables, optimises every table,
' and runs a 38-step table data transfer. A job button asks the user to confirm, stores the job in
' mbgwExec, locks the buttons and starts BackgroundWorker1. DoWork dispatches on mbgwExec, and
' RunWorkerCompleted turns the numeric e.Result into a message and unlocks the buttons. Worker
' code reaches the window only through the Gsb... methods, which re-enter themselves on the UI
' thread through Dispatcher.Invoke. Settings, result codes, error details and resume points live
' in shared frmDllCommon and clsDbCreate members, so DbPath, JvLinkSID and DataTransMode must be
' set before the window loads.
Imports System.Windows.Input
Imports System.ComponentModel

Partial Public Class JvLinkDllWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Window_Closing reads this flag. Window_Loaded clears it once its checks pass, and
    ''' Close_Click clears it on entry. Every place that sets it True calls Me.Close() straight
    ''' after, so it is never set True without closing the window.
    ''' </summary>
    Private mblnFormCloseFlg As Boolean

    ''' <summary>
    ''' JV-Linkコントロールの変数
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    ''' <summary>
    ''' バックグラウンドワーカーの変数
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents BackgroundWorker1 As BackgroundWorker

    ''' <summary>
    ''' 自動的にウィンドウを移動するかを表すフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnMoveWindowFlag As Boolean

    ''' <summary>
    ''' スタート時のマウスの位置を表す
    ''' </summary>
    ''' <remarks></remarks>
    Private mpntPointMouse As System.Windows.Point

    ''' <summary>
    ''' キャンセルフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnCancel As Boolean

    ''' <summary>
    ''' バックグラウンド実行する処理
    ''' </summary>
    ''' <remarks></remarks>
    Private mbgwExec As gebgwExec

    Private mException As System.Exception

    ''' <summary>
    ''' バックグラウンドワーカー実行する処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gebgwExec As Integer
        ''' <summary>JYaVanから通常データを取得</summary>
        JvDataNormal = 0
        ''' <summary>JyaVanから今週データを取得</summary>
        JvDataThisWeek = 1
        ''' <summary>JYaVanからデータセットアップ取得</summary>
        JvDataSetUp = 2
        ''' <summary>JyaVanから福画像取得</summary>
        FukuImg = 3
        ''' <summary>JyaVanからコース画像取得</summary>
        CourseImg = 4
        ''' <summary>最適化</summary>
        GcCollect = 5
        ''' <summary>データ移行</summary>
        DataTransfer = 6
    End Enum

    ''' <summary>
    ''' データ移行モードかを表すフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnDataTransModeFlg As Boolean

    ''' <summary>
    ''' Copied from the constructor. When False, Window_Loaded collapses the silk-image button and
    ''' moves the buttons below it up one slot.
    ''' </summary>
    Private mblnGameFuku As Boolean
    ''' <summary>
    ''' Copied from the constructor. When False, Window_Loaded collapses the course-image button and
    ''' gives the optimise button its slot.
    ''' </summary>
    Private mblnCourse As Boolean

    ''' <summary>
    ''' pstrName: 呼び出し元アプリケーションの名称。pblnGameFuku/pblnCourse: 勝負服・コース画像ボタンを表示するか
    ''' </summary>
    Public Sub New(ByVal pstrName As String, ByVal pblnGameFuku As Boolean, ByVal pblnCourse As Boolean)
        InitializeComponent()
        mblnGameFuku = pblnGameFuku
        mblnCourse = pblnCourse
    End Sub
    ''' <summary>
    ''' Set in Window_Loaded and shown in Window_ContentRendered, which then closes the window: 1
    ''' means a blank path, 2 a missing folder, 3 a blank SID.
    ''' </summary>
    Private mintErrNo As Integer

#Region "デリゲート定義"
    ''' <summary>
    ''' Each signature matches one Gsb... UI method in the delegate region. When that method is
    ''' called from the worker thread, it wraps itself in the matching delegate type so it can run
    ''' again on the UI thread through Dispatcher.Invoke.
    ''' </summary>
    Public Delegate Sub GsbDownLoadProgressDelegate(PintValue As Integer, PintMaxValue As Integer)
    Public Delegate Sub GsbImportProgressDelegate(PintValue As Integer, PintMaxValue As Integer)
    Public Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
    Public Delegate Sub GsbSetDownLoadCountTextDelegate(PintValue As Integer, PintMaxValue As Integer)
    Public Delegate Sub GsbSetDownLoadProgressInitDelegate(PintMaxValue As Integer)
    Public Delegate Sub GsbSetDownLoadProgressTitleDelegate(PstrText As String)
    Public Delegate Sub GsbSetImportCountTextDelegate(PintValue As Integer, PintMaxValue As Integer)
    Public Delegate Sub GsbSetImportProgressInitDelegate(PintMaxValue As Integer)
    Public Delegate Sub GsbSetImportProgressTitleDelegate(PstrText As String)
    Public Delegate Sub GsbSetTxtOutDelegate(PstrValue As String)
#End Region

#Region "変数定義"
    ''' <summary>
    ''' These are shared so code outside this instance can reach the read progress bar and count
    ''' label. Window_Loaded points them at this window's prgImport and lblImportCountString, so
    ''' they always refer to the most recently loaded window.
    ''' </summary>
    Public Shared ProgressImport As System.Windows.Controls.ProgressBar
    Public Shared ImportCountString As System.Windows.Controls.Label

    ''' <summary>
    ''' Shared reference to the JV-Link control, set in Window_Loaded. JvLinkVersion reads through
    ''' it, so that property has a control to read only after a window has loaded.
    ''' </summary>
    Public Shared frmAxJVLink As AxJVDTLabLib.AxJVLink

    Private TxtOutDelegate As GsbSetTxtOutDelegate

    ''' <summary>ダウンロード件数を表すデリゲート</summary>
    Private DownLoadCountTextDelegate As GsbSetDownLoadCountTextDelegate

    ''' <summary>取得件数を表すデリゲート</summary>
    Private ImportCountTextDelegate As GsbSetImportCountTextDelegate

    ''' <summary>ダウンロード進捗タイトルを設定するデリゲート</summary>
    Private DownLoadProgressTitleDelegate As GsbSetDownLoadProgressTitleDelegate

    ''' <summary>ダウンロード進捗最小値と最大値を設定するデリゲート</summary>
    Private DownLoadProgressInitDelegate As GsbSetDownLoadProgressInitDelegate

    ''' <summary>ダウンロード進捗を表示するデリゲート</summary>
    Private DownLoadProgressDelegate As GsbDownLoadProgressDelegate

    ''' <summary>読み込み進捗タイトルを設定するデリゲート</summary>
    Private ImportProgressTitleDelegate As GsbSetImportProgressTitleDelegate

    ''' <summary>読み込み進捗最小値と最大値を設定するデリゲート</summary>
    Private ImportProgressInitDelegate As GsbSetImportProgressInitDelegate

    ''' <summary>読み込み進捗を表示するデリゲート</summary>
    Private ImportProgressDelegate As GsbImportProgressDelegate

    Private JvLinkJvReadDelegate As GsbJvLinkJvReadDelegate
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Stored in shared frmDllCommon state, not in this window. Window_Loaded checks it: a blank
    ''' path or a path that is not an existing folder stops the load, and the window shows a warning
    ''' and closes. Image jobs also build their download folder under this path.
    ''' </summary>
    Public Property DbPath As String
        Set(value As String)
            frmDllCommon.mstrDbPath = value
        End Set
        Get
            Return frmDllCommon.mstrDbPath
        End Get
    End Property

    ''' <summary>
    ''' Written into shared state, which Window_Loaded, gfnJvInit and MfnJvDataReadBgw read. A blank
    ''' SID closes the window on load and gives code 2 inside a read.
    ''' </summary>
    Public WriteOnly Property JvLinkSID As String
        Set(value As String)
            frmDllCommon.mstrJvLinkSid = value
        End Set
    End Property

    ''' <summary>
    ''' DoWork sets the flag to True as each job starts, whatever the job type. Window_Loaded resets
    ''' it, and nothing later in this class clears it. After the window closes, it therefore tells
    ''' the caller whether any job was started, even one that then failed or was cancelled.
    ''' </summary>
    Public ReadOnly Property DownLoadExecuteResult As Boolean
        Get
            Return frmDllCommon.mblnDlExecuteFlg
        End Get
    End Property

    ''' <summary>
    ''' These read-only properties pass straight through to static members of clsDbCreate. They
    ''' report whatever clsDbCreate holds at the time of the call, not anything kept by this window.
    ''' </summary>
    Public ReadOnly Property DbAmsErrCode As BriraRen.BriraRen.ERR_STATUS
        Get
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property
    Public ReadOnly Property DbAmsErrMessage As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property

    ''' <summary>データベースの名称を取得する</summary>
    Public ReadOnly Property DbName As String
        Get
            Return clsDbCreate.GsbBriraRenName
        End Get
    End Property

    ''' <summary>データベースのバージョンを取得する</summary>
    Public ReadOnly Property DbVersion As String
        Get
            Return clsDbCreate.GsbBriraRenVersion
        End Get
    End Property

    ''' <summary>アプリケーション定義名称を取得する</summary>
    Public ReadOnly Property DbAplName As String
        Get
            Return clsDbCreate.GsbAmsAplName
        End Get
    End Property

    ''' <summary>システム定義名称を取得する</summary>
    Public ReadOnly Property DbSystemName As String
        Get
            Return clsDbCreate.GstrSystemName
        End Get
    End Property

    ''' <summary>
    ''' The version string of the JV-Link control. Window_Loaded compares and formats it, so that
    ''' "0450" is shown as 4.5.0.
    ''' </summary>
    Public ReadOnly Property JvLinkVersion As String
        Get
            Return frmAxJVLink.m_JVLinkVersion
        End Get
    End Property

    ''' <summary>
    ''' Must be set before the window loads. Window_Loaded uses it to switch to the transfer-only
    ''' layout and start the transfer at once. MsbButtonUnEnabled then leaves button visibility
    ''' alone, and RunWorkerCompleted closes the window after any result.
    ''' </summary>
    Public Property DataTransMode() As Boolean
        Set(blnValue As Boolean)
            mblnDataTransModeFlg = blnValue
        End Set
        Get
            Return mblnDataTransModeFlg
        End Get
    End Property

    ''' <summary>
    ''' This setting and the two below go straight into clsDbCreate static members and take effect
    ''' only through code there. This window never reads them back.
    ''' </summary>
    Public WriteOnly Property DbConvertExecuteFlg As Boolean
        Set(blnValue As Boolean)
            clsDbCreate.GsbAmsExecuteConvert = blnValue
        End Set
    End Property

    Public WriteOnly Property DbConvertMsgType As clsDbCreate.eDbConvertMsgType
        Set(eValue As clsDbCreate.eDbConvertMsgType)
            clsDbCreate.GsbAmsExecuteConvertMsgShow = eValue
        End Set
    End Property

    Public WriteOnly Property DbDataFtransferMsgType As clsDbCreate.eDbDataTransferMsgType
        Set(eValue As clsDbCreate.eDbDataTransferMsgType)
            clsDbCreate.GsbAmsExecuteDataTransferMsgShow = eValue
        End Set
    End Property
#End Region

#Region "画面イベント"
    ''' <summary>
    ''' フォームロード時の処理を行う
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Order matters here. The JV-Link control and the worker are built and published in shared
        ' state first. The path and SID are checked next. Only then are the buttons laid out, the
        ' version shown and, in transfer mode, the transfer started. Any exception is shown
        ' through gExceptionMessage and leaves the window open.
        Dim strJvLinkVersion As String

        Try
            'キャンセルフラグ初期化
            mblnCancel = False
            ' Cleared before any check, so DownLoadExecuteResult reads False if the window closes
            ' on a validation warning.
            frmDllCommon.mblnDlExecuteFlg = False

            ' メンバ変数の初期化------------------------------------------------------------------
            '   JV-Linkインスタンス
            AxJVLink1 = New AxJVDTLabLib.AxJVLink()
            '   AxJVLink1インスタンスをホストWindowに委譲
            AxJVLinkFormHost.Child = AxJVLink1
            '   バックグランドワーカー
            BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            ' Cancellation is driven by CancelAsync in Close_Click and polled through
            ' CancellationPending inside each job's loops. DoWork then converts a pending request
            ' into e.Cancel.
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True

            '共通変数----------------------------------------------------------------------------------
            'Parentクラスのバックグランドワーカー
            frmDllCommon.JvLinkDll = New JvLinkDllWindow("", True, True)
            'バックグランドワーカー
            frmDllCommon.BackgroundWorker = BackgroundWorker1
            '   読み込み進捗バー種別
            ProgressImport = prgImport
            '   取得件数表示ラベル設定
            ImportCountString = lblImportCountString
            ' These shared references must be filled before the progress helpers and the
            ' JvLinkVersion property are used further down this method.
            frmAxJVLink = AxJVLink1

            'データベースパスがブランクだった場合
            If frmDllCommon.mstrDbPath.Trim() = "" Then
                ' The error number is only recorded here. Window_ContentRendered shows the
                ' matching warning once the window has drawn, then closes the window.
                mintErrNo = 1
                ' Returning here skips the database path hand-off, the button layout and the
                ' version text. The window only shows its warning once rendered and then closes.
                Exit Sub
            End If
            'データベースパスに指定したパスが存在しない場合
            If Not System.IO.Directory.Exists(frmDllCommon.mstrDbPath.Trim()) Then
                mintErrNo = 2
                Exit Sub
            End If
            'Jv-LinkSIDがブランクだった場合
            If frmDllCommon.mstrJvLinkSid.Trim() = "" Then
                mintErrNo = 3
                Exit Sub
            End If

            ' Hands the checked path to clsDbCreate before any button can start a job.
            clsDbCreate.GsbSetDatabasePath(frmDllCommon.mstrDbPath)

            'フラグの初期化
            mblnFormCloseFlg = False

            'ボタンの使用不可
            Call MsbButtonUnEnabled()

            '勝負服やコースがない場合
            If mblnGameFuku = False Then
                ' Each hidden button passes its slot to the one below it. Without the silk button,
                ' the course button takes the silk slot and optimise takes the course slot. If the
                ' course button is also off, the block below gives optimise the course button's
                ' current margin. That margin is by then the silk slot, so optimise ends two slots
                ' higher than in the XAML.
                btnGcCollect.Margin = btnJvCourse.Margin
                btnJvCourse.Margin = btnJvGameFuku.Margin
                ' Collapsed, unlike Hidden, gives up the button's layout space, so the shifted
                ' margins leave no gap.
                btnJvGameFuku.Visibility = System.Windows.Visibility.Collapsed
            End If

            If mblnCourse = False Then
                btnGcCollect.Margin = btnJvCourse.Margin
                btnJvCourse.Visibility = System.Windows.Visibility.Collapsed
            End If

            'ValueMaxと件数を’ゼロクリア
            Call mProgressMaxValueTextClear()

            'JV-Linkのバージョンで利用可能試合の記載を可変にする
            strJvLinkVersion = JvLinkVersion
            ' Plain string comparison of the four-character version: "0460" and "0500" pass,
            ' "0440" does not.
            If strJvLinkVersion >= "0450" Then
                ' Formats the digits as major.minor.patch. With "0450", Integer.Parse("04") gives
                ' 4, the third character gives 5 and the last character gives 0, so the label
                ' reads 4.5.0.
                JVVersionLabel.Text = "JV-Linkバージョン　" & Integer.Parse(strJvLinkVersion.Substring(0, 2)).ToString & "." & Integer.Parse(strJvLinkVersion.Substring(2, 1)).ToString & "." & Integer.Parse(strJvLinkVersion.Substring(strJvLinkVersion.Length - 1, 1)).ToString
            Else
                JVVersionLabel.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
            End If

            'データ移行の場合
            If mblnDataTransModeFlg Then
                ' In transfer mode the layout is reduced and the transfer is offered at once. If
                ' the user declines, DataTransfer_Click shows an info message and closes the
                ' window.
                Call mDataTransModeDisplayChange()

                Call DataTransfer_Click()
            End If
        Catch ex As System.Exception
            ' A load exception is shown but does not close the window, and it leaves mintErrNo at
            ' 0, so ContentRendered does nothing.
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' フォームがレンダリングされたとき
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Window_ContentRendered(sender As Object, e As EventArgs)
        Try
            ' Runs after the first render, so the warning appears over a drawn window, which then
            ' closes. mintErrNo 0 shows nothing.
            Select Case mintErrNo
                Case 1
                    'データベースパスがブランクだった場合
                    Call clsJvCommon.gMessageExclamationShow("保存先の指定がありません。", "警告")
                Case 2
                    'データベースパスに指定したパスが存在しない場合
                    Call clsJvCommon.gMessageExclamationShow("保存先が存在しません。", "警告")
                Case 3
                    'Jv-LinkSIDがブランクだった場合
                    Call clsJvCommon.gMessageExclamationShow("ＳＩＤの指定がありません。", "警告")
            End Select
            If mintErrNo <> 0 Then
                mblnFormCloseFlg = True
                Me.Close()
            End If

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 終了処理を行う
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Window_Closing(sender As System.Object, e As CancelEventArgs)
        Try

            ' Closing is refused unless mblnFormCloseFlg is set. Only the Close button in its idle
            ' state, a Load warning, declining the transfer in data transfer mode, and the end of a
            ' job in that mode set it. Other close requests, such as Alt+F4, are ignored whether or
            ' not a job runs.
            If mblnFormCloseFlg = False Then
                e.Cancel = True
            End If

        Catch ex As System.Exception

            Call clsJvCommon.gExceptionMessage(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Releases the JV-Link control and the worker once the window is gone. Each reference is set
    ''' to Nothing after Dispose, and the Nothing checks skip anything already released.
    ''' </summary>
    Private Sub Window_Closed(sender As System.Object, e As System.EventArgs)
        Try
            If Not AxJVLink1 Is Nothing Then
                AxJVLink1.Dispose()
                AxJVLink1 = Nothing
            End If

            If BackgroundWorker1 Is Nothing Then Exit Sub

            BackgroundWorker1.Dispose()
            BackgroundWorker1 = Nothing

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' マウスムーブイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Window_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ' Dragging moves the window by the distance the mouse has moved from the point stored in
        ' Title_MouseDown. The position is taken relative to the window, which moves with the
        ' mouse, so the stored point never needs updating. For example, a press at (10,5) followed
        ' by a move to (30,5) shifts Left by 20, after which the mouse is back at (10,5) in window
        ' coordinates.
        Dim pntPoint As System.Windows.Point
        Try

            ' Moves happen only while the left button is held, even if the drag flag is still set.
            If (e.LeftButton = MouseButtonState.Pressed) Then
                pntPoint = e.GetPosition(Me)

                If (mblnMoveWindowFlag = True) Then
                    '移動距離を算出し、ウィンドウ位置に移動距離を加算
                    Me.Left = Me.Left + (pntPoint.X - mpntPointMouse.X)
                    Me.Top = Me.Top + (pntPoint.Y - mpntPointMouse.Y)
                End If
            End If

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' マウスの移動を「しない」
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Window_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try

            ' Any button release on the window ends the drag that Title_MouseDown started.
            mblnMoveWindowFlag = False

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' マウスの移動を「する」
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub Title_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Try
            ' Only a left-button press on the title starts a drag. The press point is stored in
            ' window coordinates for Window_MouseMove.
            If (e.LeftButton = MouseButtonState.Pressed) Then
                '移動前のマウスの位置を保存
                mpntPointMouse = e.GetPosition(Me)
                mblnMoveWindowFlag = True
            End If
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
#End Region

#Region "ボタンクリック処理"
    ''' <summary>
    ''' JvDataNormal処理の実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JvDataNormal_Click()
        ' Every job button follows the same pattern: clear the count labels, ask for confirmation,
        ' record the job in mbgwExec, lock the buttons, then start the worker. mbgwExec must be
        ' set before RunWorkerAsync because DoWork, ProgressChanged and RunWorkerCompleted all
        ' branch on it. A No answer leaves both mbgwExec and the buttons unchanged.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（通常）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' MsbButtonEnabled locks every job button before RunWorkerAsync, so the worker cannot
            ' be started again while it is busy.
            mbgwExec = gebgwExec.JvDataNormal

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JvDataThisWeek処理の実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JvDataThisWeek_Click()
        ' Same flow as JvDataNormal_Click. MfnGetJvData maps this job to ReadTypeThisWeek, and the
        ' download step then opens each data space with JVOpen option 2.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（今週）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.JvDataThisWeek

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JvDataSetUp処理の実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JvDataSetUp_Click()
        ' Setup read: JVOpen gets option 4. A setup run that was cancelled before resumes by
        ' skipping files until JVRead reaches the file name saved in the download info.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（セットアップ）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.JvDataSetUp

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JvGameFuku処理実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JvGameFuku_Click()

        '   変数定義
        Dim lngDataCnt As Long = 0

        ' Starts the silk-image job. DoWork turns "no names in the image table" into result 1,
        ' which the completion handler reports as no target data.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage("勝負服画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.FukuImg

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JvCourse処理実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JvCourse_Click()

        '   変数定義
        Dim lngDataCnt As Long = 0

        ' Course-image counterpart of JvGameFuku_Click. The files are saved as .gif instead of
        ' .bmp, through JVCourseFile2.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage("コース画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.CourseImg

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ガベージコレクト処理実行
    ''' </summary>
    Public Sub GcCollect_Click()

        ' Optimisation runs TableGarbageCollection on every table name the database returns. The
        ' first table that fails ends the job as failed.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage("最適化を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.GcCollect

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' データ移行処理実行
    ''' </summary>
    Public Sub DataTransfer_Click()

        ' Window_Loaded also calls this in transfer mode. There a No answer is final: an info
        ' message points to the download menu and the window closes instead of staying open for
        ' other jobs.
        Try
            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            '確認メッセージ
            If clsJvCommon.gfnYesNoMessage("データを移行しますか？", "確認") = MsgBoxResult.No Then
                'データ移行からの起動だった場合
                If mblnDataTransModeFlg Then
                    Dim strMessage As String
                    strMessage = "データ移行をするには、" & System.Environment.NewLine & _
                                 "ダウンロードメニューから実行してください。"

                    Call clsJvCommon.gMessageInfoShow(strMessage, "情報")

                    mblnFormCloseFlg = True
                    Me.Close()
                End If
                Exit Sub
            End If
            mbgwExec = gebgwExec.DataTransfer

            'ボタンの使用可を設定
            Call MsbButtonEnabled()

            '   バックグラウンドの実行
            Me.BackgroundWorker1.RunWorkerAsync()

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JVLink設定処理
    ''' </summary>
    Public Sub SetJVLink_Click()
        ' Opens JV-Link's own settings dialog synchronously on the UI thread. No worker job
        ' starts, so the buttons stay enabled.
        Dim iResult As Integer

        Try

            'Max値とテキストボックスを初期化
            Call mProgressMaxValueTextClear()

            iResult = AxJVLink1.JVSetUIProperties()

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 閉じるボタンクリック処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close_Click()
        Try
            ' The close button doubles as the cancel button. MsbButtonEnabled relabels it キャンセル
            ' while a job runs, and MsbButtonUnEnabled restores 閉じる. When idle it closes the
            ' window. When busy it only requests cancellation, and the job stops at its next
            ' CancellationPending check.
            mblnFormCloseFlg = False

            If btnClose.Content = "閉じる" Then

                mblnFormCloseFlg = True

                Me.Close()

            Else
                'キャンセルフラグを立てる
                mblnCancel = True
                '   キャンセル要求
                Me.BackgroundWorker1.CancelAsync()

            End If

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

#End Region

#Region "パブリックメソッド"

    ''' <summary>
    ''' Passes through to clsDbCreate with the shared database path. Any exception is rethrown to
    ''' the caller.
    ''' </summary>
    Public Function GfnDatabaseCheck() As Boolean
        Try
            Return clsDbCreate.GfnDatabaseCheck(frmDllCommon.mstrDbPath)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The optional version is forwarded unchanged, so clsDbCreate receives an empty string when
    ''' the caller gives none.
    ''' </summary>
    Public Function GfnDatabaseConvert(Optional pstrVersion As String = "") As Boolean
        Try
            Return clsDbCreate.GfnDatabaseConvert(pstrVersion, frmDllCommon.mstrDbPath)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Private Function"
    ''' <summary>
    ''' JV-Link初期化処理
    ''' </summary>
    ''' <param name="pblnReceive">受信オプション fasle:受信しない true:受信する</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gfnJvInit(pblnReceive As Boolean) As Boolean
        '   変数定義
        Dim intRet As Integer

        ' Initialises JV-Link with the shared SID and, when pblnReceive is True, also starts
        ' JVWatchEvent. Any non-zero return fills frmDllCommon.mstcJvErrInfo, logs the code and
        ' returns False. The callers in this class then set their result to -1, for which the
        ' completion handler shows the stored details. Both callers here pass False.
        Try
            'JVInit
            intRet = AxJVLink1.JVInit(frmDllCommon.mstrJvLinkSid)
            If intRet <> 0 Then
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = intRet
                    .strMethodName = "JVInit"
                    .strTitle = "JVInitエラー"
                End With
                Call GsbSetTxtOut("JVInitエラー：" & intRet & vbCrLf)
                Return False
            End If

            '   JVWatchEvent
            If pblnReceive Then
                intRet = AxJVLink1.JVWatchEvent()
                If intRet <> 0 Then
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = intRet
                        .strMethodName = "JVWatchEvent"
                        .strTitle = "JVWatchEventエラー"
                    End With
                    Call GsbSetTxtOut("JVWatchEventエラー：" & intRet & vbCrLf)
                    Return False
                End If
            End If

            Return True

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' JV-Dataの取得データを読み込み対応のアプリデータベースに取り込み処理(Private Function)
    ''' </summary>
    ''' <param name="pintReadType">読込種別 (geReadType)</param>
    ''' <param name="peDataShubetu">データ種別ID (gstcDataShubetuId)</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Private Function MfnJvDataReadBgw(pintReadType As frmDllCommon.geReadType, _
                                      peDataShubetu As frmDllCommon.gstcDataShubetuId, _
                                      ByRef PlngResult As Long) As Boolean

        '   変数定義
        Dim strDataSpace As String = ""
        ' Reads one data space from end to end: JVInit, JVOpen with the download wait, the JVRead
        ' loop into the database, and finally JVClose and the download-info save in Finally. Codes
        ' left in PlngResult: 2 blank SID, 3 no data-space string, -1 JV-Link error, 4 download
        ' failed, 5 nothing to read, 6 import failed, 7 download info not saved. A cancel returns
        ' False without a code of its own.
        Dim blnJvCloseFlg As Boolean = False
        Dim strFromDate As String = ""
        Dim strLastFileStamp As String = ""
        Dim strOldFileName As String = ""
        Dim blnSetupCancelFlg As Boolean = False
        Dim blnDlWriteFlg As Boolean = False
        Dim intRecordCount As Integer
        Dim intDownLoadCnt As Integer
        Dim blnDataReadOkFlg As Boolean = False

        Try

            '   変換用引数チェック
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                PlngResult = 2
                Return False
            End If

            '   JV-Dataスペース文字列取得
            strDataSpace = frmDllCommon.gfnGetDataSpaceString(peDataShubetu)
            ' Only the first four characters of the data-space string are kept for JV-Link. A
            ' blank string is left as it is and rejected with code 3 just below.
            If strDataSpace.Trim <> "" Then
                strDataSpace = strDataSpace.Substring(0, 4)
            End If
            If strDataSpace.Trim = "" Then
                PlngResult = 3
                Return False
            End If
            '   JVInit
            If gfnJvInit(False) = False Then
                PlngResult = -1
                Return False
            End If

            ' JvOpen
            blnJvCloseFlg = False
            ' blnJvCloseFlg stays False until the download step has run. Finally therefore calls
            ' JVClose only after JVOpen has been attempted, and on every path after that point.
            If mfnJvDataChikusekiDownLoadBgw(pintReadType, _
                                             strDataSpace, _
                                             strFromDate, _
                                             intRecordCount, _
                                             intDownLoadCnt, _
                                             strLastFileStamp, _
                                             strOldFileName, _
                                             PlngResult) = False Then

                blnJvCloseFlg = True

                'BackgroundどうろくCheck
                If BackgroundWorker1.CancellationPending Then
                    '   セットアップの場合
                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        ' On cancel the two dates are made equal before returning: setup copies
                        ' the start date into the stamp, and other modes copy the last file stamp
                        ' into the start date. Finally passes them to gfnUpdateDlInfo only if the
                        ' read loop had already set blnDlWriteFlg.
                        strLastFileStamp = strFromDate
                    Else
                        strFromDate = strLastFileStamp
                    End If
                    'キャンセルで終了
                    Return False
                End If

                ' Negative codes are kept, so the completion handler can show the JV-Link error
                ' (-1) or the database warning (-2) instead of the generic 4.
                If PlngResult >= 0 Then
                    PlngResult = 4
                End If
                Return False
            End If


            ' 読み込みないなら正常終了
            If intRecordCount = 0 AndAlso intDownLoadCnt = 0 AndAlso strOldFileName.Trim = "" Then
                blnJvCloseFlg = True
                If PlngResult >= 0 Then
                    PlngResult = 5
                End If
                Return False
            End If

            'JVReadコマンドをループ呼び出し
            ' JVRead呼び出し
            blnJvCloseFlg = True
            If mfnJvDataToDataBaseBgw(pintReadType, _
                                      strDataSpace, _
                                      strFromDate, _
                                      intRecordCount, _
                                      strLastFileStamp, _
                                      strOldFileName, _
                                      PlngResult, _
                                      blnSetupCancelFlg, _
                                      blnDlWriteFlg) = False Then

                'BackgroundどうろくCheck
                If BackgroundWorker1.CancellationPending Then
                    '   セットアップの場合
                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        strLastFileStamp = strFromDate
                    Else
                        strFromDate = strLastFileStamp
                    End If
                    'キャンセルで終了
                    Return False
                End If

                If PlngResult >= 0 Then
                    PlngResult = 6
                End If
                Return False
            End If
            ' 読み込みが行われていれば、最終ファイルタイムスタンプを更新する
            strFromDate = strLastFileStamp
            '   最終ファイルタイムスタンプをクリアー
            strLastFileStamp = ""
            strOldFileName = ""

            '   DBへの取り込みが完了した場合にデータをコミットする
            blnDataReadOkFlg = True

            Return True

        Catch ex As System.Exception
            '   エラーThrow
            Throw ex

        Finally
            'JVClose
            If blnJvCloseFlg Then
                ' JVClose runs before the download info is saved. The save needs both a read-type
                ' value below 4 and blnDlWriteFlg. Only the JVRead loop sets that flag, so
                ' failures before reading save nothing.
                AxJVLink1.JVClose()
            End If

            '   読込種別が更新時の場合、ダウンロード情報を更新する
            If pintReadType < 4 And blnDlWriteFlg Then
                '   ダウンロード情報を更新する
                If frmDllCommon.gfnUpdateDlInfo(pintReadType, _
                                                strDataSpace, _
                                                strFromDate, _
                                                strLastFileStamp, _
                                                strOldFileName, _
                                                blnSetupCancelFlg, _
                                                blnDataReadOkFlg) = False Then

                    ' A failed save turns a non-negative code into 7, even after an otherwise
                    ' successful read, so the caller gets False's companion code 7 although the
                    ' function returned True.
                    If PlngResult >= 0 Then
                        'ダウンロード情報の更新に失敗しました。
                        PlngResult = 7
                    End If
                End If

            End If

        End Try
    End Function

    ''' <summary>
    ''' JvOpenによるデータのダウンロード処理(Private Function)
    ''' </summary>
    ''' <param name="pintReadType">読込種別 (geReadType)</param>
    ''' <param name="PstrDataSpace">データスペース文字列</param>
    ''' <param name="PstrFromDate">開始時間 (YYYYMMDD)</param>
    ''' <param name="PintRecordCount">読込件数</param>
    ''' <returns>True:正常終了 False:エラー終了</returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataChikusekiDownLoadBgw(pintReadType As frmDllCommon.geReadType, _
                                                   PstrDataSpace As String, _
                                                   ByRef PstrFromDate As String, _
                                                   ByRef PintRecordCount As Integer, _
                                                   ByRef PintDownLoadCnt As Integer, _
                                                   ByRef PstrLastFileStamp As String, _
                                                   ByRef PstrOldFileName As String, _
                                                   ByRef PlngResult As Long) As Boolean

        '   変数定義
        Dim intRet As Integer
        ' Opens the data space with JVOpen and waits for its downloads to finish. gsbGetInitDate
        ' supplies the default start time, which gsbGetLastDateDlInfo may then replace from the
        ' download info; that call also supplies the resume file name. Returns True when JVOpen
        ' returns -1 or the downloads complete. Returns False with -1 on a JV-Link error, and
        ' False without a code on cancel or an unknown read type.
        Dim strFromDT As String = ""
        Dim strLastFileStamp As String = ""
        Dim intReadCount As Integer = 0
        Dim intDownloadCount As Integer = 0
        Dim intReadOption As Integer = 0
        Dim strOldFileName As String = ""

        Try
            '   読込開始時間取得
            '   初回ダウンロードの場合は、個別に開始時間を変更
            frmDllCommon.gsbGetInitDate(pintReadType, strFromDT)
            '   JvLinkDlInfoテーブルから前回の最終処理時間を取得
            frmDllCommon.gsbGetLastDateDlInfo(pintReadType, _
                                              PstrDataSpace, _
                                              strFromDT, _
                                              strOldFileName)

            'オプションの設定
            Select Case pintReadType
                Case frmDllCommon.geReadType.ReadTypeNormal
                    intReadOption = 1
                Case frmDllCommon.geReadType.ReadTypeThisWeek
                    intReadOption = 2
                Case frmDllCommon.geReadType.ReadTypeSetUp
                    '   セットアップの場合、全データー取得
                    intReadOption = 4
                ' An unknown read type returns False with PlngResult unchanged. MfnJvDataReadBgw
                ' turns a non-negative value into 4.
                Case Else
                    Return False
            End Select

            '   JVOpen
            intRet = AxJVLink1.JVOpen(PstrDataSpace, _
                                      strFromDT, _
                                      intReadOption, _
                                      intReadCount, _
                                      intDownloadCount, _
                                      strLastFileStamp)

            '   トレース用
            PstrFromDate = strFromDT
            ' The JVOpen outputs are copied to the caller before the error check. Even a failed or
            ' empty open therefore leaves the counts, stamp and resume name for the no-data test
            ' and the log.
            PintRecordCount = intReadCount
            PintDownLoadCnt = intDownloadCount
            PstrLastFileStamp = strLastFileStamp
            PstrOldFileName = strOldFileName

            'エラーの場合
            If intRet < -1 Then
                ' Only returns below -1 are treated as errors. Exactly -1 returns True with the
                ' counts just copied, and MfnJvDataReadBgw's no-data check then decides what
                ' follows.
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = intRet
                    .strMethodName = "JVOpen"
                    .strTitle = "JVOpenエラー"
                End With

                PlngResult = -1
                Return False
            ElseIf intRet = -1 Then
                Return True
            End If

            'ダウンロードバーの設定
            GsbSetDownLoadProgressInit(If(intDownloadCount > 0 AndAlso intDownloadCount < 100, intDownloadCount, 100))

            '   JVStatus
            If intDownloadCount > 0 Then
                ' The bar's maximum is the download count when it is between 1 and 99, and 100
                ' otherwise: 30 files give a 30-step bar, and 250 files or none give a 100-step
                ' bar. JVStatus returns how many files have been downloaded so far. The loop polls
                ' it every 120 ms until it reaches the download count, starting from the value
                ' JVOpen returned.
                Do While intRet < intDownloadCount
                    'キャンセルチェック
                    If BackgroundWorker1.CancellationPending Then
                        Return False
                    End If
                    intRet = AxJVLink1.JVStatus()

                    ' A negative JVStatus stops the wait with -1 and stores the JVStatus details
                    ' for the completion dialog.
                    If intRet < 0 Then
                        '   エラー設定を行う
                        frmDllCommon.mstcJvErrInfo.lngReutrnCode = intRet
                        frmDllCommon.mstcJvErrInfo.strMethodName = "JVStatus"
                        frmDllCommon.mstcJvErrInfo.strTitle = "JVStatusエラー"
                        PlngResult = -1
                        Return False
                    End If
                    'ダウンロード進捗バーの表示
                    GsbDownLoadProgress(intRet, intDownloadCount)
                    'ダウンロード件数テキストの表示
                    GsbSetDownLoadCountText(intRet, intDownloadCount)

                    '2014/7/29　JRA-VAN推奨
                    '2015.01.05 Windows7対応中なので元に戻し
                    System.Threading.Thread.Sleep(120)
                Loop
                ' After the wait, the bar and label are forced to the full count, so the last poll
                ' is always shown as complete.
                If intRet >= 0 Then
                    'ダウンロード進捗バーの表示
                    GsbDownLoadProgress(intDownloadCount, intDownloadCount)
                    'ダウンロード件数テキストの表示
                    GsbSetDownLoadCountText(intDownloadCount, intDownloadCount)
                End If
            End If

            ' ValueにMAX値を設定
            GsbDownLoadProgress(intDownloadCount, intDownloadCount)
            Return True

        Catch ex As System.Exception
            '   エラーThrow
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JvReadによる取得データの読み込み及び、対応データベースへの移行処理(Private Function)
    ''' </summary>
    ''' <param name="pintReadType">読込種別 (geReadType)</param>
    ''' <param name="PstrDataSpace">検索データ種別</param>
    ''' <param name="PstrFromDate">検索開始時間</param>
    ''' <param name="PintRecordCnt">読込件数</param>
    ''' <returns>True:正常終了 False:エラー終了</returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataToDataBaseBgw(pintReadType As frmDllCommon.geReadType, _
                                            PstrDataSpace As String, _
                                            ByRef PstrFromDate As String, _
                                            ByRef PintRecordCnt As Integer, _
                                            ByRef PstrLastFileStamp As String, _
                                            ByRef PstrOldFileName As String, _
                                            ByRef PlngResult As Long, _
                                            ByRef PblnSetupCancelFlg As Boolean, _
                                            ByRef PblnDlWriteFlg As Boolean) As Boolean

        '   変数定義
        Dim intRet As Integer = 1
        ' Reads records with JVRead until it returns 0 and writes each record to the database. The
        ' return value drives the loop: 0 ends the read, -1 marks a file change, below -1 is an
        ' error, and a positive value means strBuff holds a record whose first two characters name
        ' its type. A setup run with a stored file name skips whole files until JVRead reaches
        ' that file. After a full read the index is sorted unless a cancel was requested.
        Dim intReadOption As Integer = 0
        ' Buffer size passed to JVRead on each call, through GsbJvLinkJvRead.
        Dim intBufferSize As Integer = 102892
        Dim strFileName As String
        Dim eClsDbUmaRace As BriraRenDiv.BriraRenDiv
        Dim eClsDbBanushi As BriraRenDiv.BriraRenDiv
        Dim eClsDbCourse As BriraRenDiv.BriraRenDiv
        Dim strBuff As String
        Dim strBuffID As String = ""
        Dim strDataBuff As String = ""
        Dim intShoriCnt As Integer = 0
        Dim intChgCount As Integer = 0
        Dim strUpdateFileStamp As String = ""
        Dim strUpdateFromDate As String = ""
        Dim strDbTableName As String = ""
        Dim strLinkTableName As String = ""
        Dim blnReadOkFlg As Boolean = True
        Dim objStluct As Object = Nothing
        Dim strRecFieldID As String = ""

        Dim JV_SE_RACE_UMA As JVLink_Stluct.JV_SE_RACE_UMA
        Dim JV_BN_BANUSI As JVLink_Stluct.JV_BN_BANUSI
        Dim JV_CS_COURSE As JVLink_Stluct.JV_CS_COURSE

        ' The three BriraRenDiv helpers share the main database path and go to
        ' gfnDownLoadDataWrite with every record. Finally disposes them.
        eClsDbUmaRace = New BriraRenDiv.BriraRenDiv
        eClsDbBanushi = New BriraRenDiv.BriraRenDiv
        eClsDbCourse = New BriraRenDiv.BriraRenDiv

        strFileName = ""
        strBuff = ""
        strUpdateFromDate = ""
        strUpdateFileStamp = ""
        objStluct = Nothing
        'cgAmsdb用にパスを設定
        eClsDbUmaRace.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        eClsDbBanushi.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        eClsDbCourse.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        JV_SE_RACE_UMA = New JVLink_Stluct.JV_SE_RACE_UMA
        JV_BN_BANUSI = New JVLink_Stluct.JV_BN_BANUSI
        JV_CS_COURSE = New JVLink_Stluct.JV_CS_COURSE
        Try

            ' The download bar is shown as full before reading starts. The read bar is set up from
            ' the read count JVOpen returned, capped at 100 steps.
            GsbDownLoadProgress(100, 100)
            GsbSetImportProgressInit(PintRecordCnt)      '   読込プログレスの表示を初期化

            blnReadOkFlg = True
            PblnSetupCancelFlg = False
            PblnDlWriteFlg = False

            ' A non-blank strFileName means skipping is still in progress. It starts blank for
            ' every non-setup read, so those reads never skip.
            If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp And PstrOldFileName.Trim <> "" Then
                strFileName = PstrOldFileName
            End If

            Do
                'キャンセルチェック
                If BackgroundWorker1.CancellationPending Then
                    '   ファイルタイムスタンプ取得
                    PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

                    ' On cancel, the current file stamp and the file being read become the resume
                    ' point, so the next setup run skips up to this file and reads it again from
                    ' its start.
                    If strBuffID.Trim() <> "" Then
                        PstrOldFileName = strBuffID
                    End If

                    Return False
                End If

                ' blnReadOkFlg True means skip this record; it is reset on each pass. Trace for a
                ' setup resume with stored file B among files A, B and C: while JVRead reports A,
                ' strFileName still holds B, so A's record is skipped and JVSkip jumps past the
                ' rest of A. When strBuffID equals B, strFileName is cleared and every later
                ' record is processed, so B is read again from its start. Reaching B also sets
                ' PblnSetupCancelFlg and PblnDlWriteFlg.
                blnReadOkFlg = True
                strBuff = ""

                ' JV-Readコール
                Call GsbJvLinkJvRead(strBuff, intBufferSize, strBuffID, intRet)

                ' JVRead errors are shown straight away through gJvErrorMessage, and they are also
                ' stored in mstcJvErrInfo for the completion handler's -1 case.
                If intRet < -1 Then
                    Call frmDllCommon.gJvErrorMessage(intRet, "JVRead", "JVReadエラー")
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = intRet
                        .strMethodName = "JVRead"
                        .strTitle = "JVReadエラー"
                    End With

                    PlngResult = -1
                    Return False
                End If

                'ファイル名が一致した場合
                If PstrOldFileName.Trim() = strBuffID.Trim() Then
                    '処理対象ファイル名を空に設定
                    strFileName = ""

                    'ゲームファイルダウンロード完了
                    PblnSetupCancelFlg = True
                    'ダウンロード済みフラグを立てる
                    PblnDlWriteFlg = True
                End If

                '処理対象のファイルまで来た場合
                If strFileName.Trim = "" Then
                    '対象ファイルの読込フラグを立てる
                    blnReadOkFlg = False

                    'セットアップ内で読込ファイルの更新の場合
                    PblnSetupCancelFlg = True
                    'ダウンロード済みフラグを立てる
                    PblnDlWriteFlg = True
                End If

                'JV-Link側でのfile切り替わり発生
                If intRet = 0 Then
                    ' 読込が完了しているので終了

                    'ログ出力
                    Call GsbSetTxtOut("全ファイル読み込み完了" & vbCrLf)
                    '最終処理ファイル名を設定
                    PstrOldFileName = strBuffID
                    ' Return 0 ends the loop, with the last file name kept in PstrOldFileName.
                    ' MfnJvDataReadBgw clears that name after this success.
                    Exit Do
                ElseIf intRet = -1 Then
                    'ログ出力
                    Call GsbSetTxtOut("ファイル切り替え発生：" & strBuffID.ToString() & vbCrLf)

                    ' Each -1 return counts one file change for the read bar and saves a per-file
                    ' resume point. Setup stores the run's start date, and other modes store the
                    ' stamp of the current file, together with that file's name.
                    intChgCount += 1
                    strUpdateFromDate = ""
                    strUpdateFileStamp = ""

                    'セットアップの場合ファイルの日付を設定
                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        strUpdateFromDate = PstrFromDate
                    Else
                        strUpdateFileStamp = AxJVLink1.m_CurrentFileTimeStamp
                    End If


                    If Not frmDllCommon.gfnUpdateDlInfo(pintReadType, _
                                                        PstrDataSpace, _
                                                        strUpdateFileStamp, _
                                                        strUpdateFromDate, _
                                                        strBuffID, _
                                                        PblnSetupCancelFlg, False) Then
                        ' A failed per-file save ends the read with 7, unless a negative code is
                        ' already set. The current stamp and file name are kept as resume data.
                        If PlngResult >= 0 Then
                            'ダウンロード情報の更新に失敗しました。
                            PlngResult = 7
                        End If
                        '   ファイルタイムスタンプ取得
                        PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

                        If strBuffID.Trim() <> "" Then
                            PstrOldFileName = strBuffID
                        End If

                        Return False
                    End If
                Else
                    '対象でないファイルなら読み飛ばし
                    strRecFieldID = strBuff.Substring(0, 2)

                    ' Records that are being skipped have their type cleared before the lookups
                    ' below. In setup mode JVSkip jumps to the next file, and the file counter
                    ' advances as it would for a file change.
                    If blnReadOkFlg = True Then
                        'ログ出力
                        strRecFieldID = ""

                        If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                            Call GsbSetTxtOut("ファイル読み飛ばし発生：" & strBuffID.ToString() & vbCrLf)

                            AxJVLink1.JVSkip()
                            intChgCount += 1
                        End If
                    End If

                    'データ格納の前処理
                    objStluct = Nothing
                    strDataBuff = ""
                    ' Looks up the conversion structure and the extra buffer for the record type.
                    ' objStluct stays Nothing for types without one, and the record is then
                    ' written exactly as read.
                    Call frmDllCommon.gsbGetStluct4X0_RecShubetu(strRecFieldID, objStluct, strDataBuff)

                    ' JV-Data読込内容からDB移行
                    strLinkTableName = frmDllCommon.gfnGetDbTableName(strRecFieldID, strDbTableName)

                    ' JV-Data読込内容を取込時レイアウトデータテーブルに記録
                    Call frmDllCommon.gfnWriteImageTableInfo(strRecFieldID, strBuff)
                    '   実行対象のRecord種別IDでない場合、スルーする
                    If strLinkTableName.Trim <> "" Then
                        '------------------------------------------------------------------------------------------
                        'DLの内容をDBに登録する
                        If Not objStluct Is Nothing Then
                            ' When a structure exists, SetData parses the record and GetConvData's
                            ' converted text replaces it before writing. objStluct is typed
                            ' Object, so both calls are bound at run time.
                            objStluct.SetData(strBuff)
                            strBuff = objStluct.GetConvData()
                            objStluct = Nothing
                        End If
                        ' A write failure returns False at once. For -2 the table name goes into
                        ' strMethodName, which the completion handler shows as the warning text.
                        If frmDllCommon.gfnDownLoadDataWrite(strRecFieldID, strLinkTableName, strBuff, strDataBuff, PlngResult, eClsDbBanushi, eClsDbUmaRace, eClsDbCourse, clsDbCreate.gBriraRen, False) = False Then
                            If PlngResult = -2 Then
                                frmDllCommon.mstcJvErrInfo.strMethodName = strDbTableName
                            End If
                            Return False
                        End If
                    End If
                End If
                ' intShoriCnt counts loop passes for the log. The read bar advances by file
                ' changes (intChgCount) against PintRecordCnt, the read count that JVOpen
                ' returned.
                intShoriCnt += 1
                'ダウンロード完了処理件数表示
                Call GsbImportProgress(intChgCount, PintRecordCnt)
                'ダウンロード件数表示
                Call GsbSetImportCountText(intChgCount, PintRecordCnt)
            Loop

            ' ログ設定
            Call GsbSetTxtOut("ループ回数：" & intShoriCnt.ToString() & " 回、" & _
                      "PintRecordCntの値：" & PintRecordCnt.ToString() & " 、" & _
                      "ファイル切り替えの数：" & intChgCount.ToString() & vbCrLf)
            'ダウンロード済みファイルのファイルタイムスタンプを更新
            PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

            '   キャンセルされていなければ、インデックスソート処理を実行
            '   2014.10.25 Windows8対応　インデックス処理高速化対応
            If mblnCancel = False Then
                ' The index sort runs only when Close_Click has not requested a cancel. Its start
                ' and end times go to the log.
                GsbSetTxtOut("インデックスソート開始時間：" + Now.ToString("yyyy/MM/dd hh:mm:ss") + vbCrLf)
                clsDbCreate.gBriraRen.DbIndexSort(False)
                Call GsbSetTxtOut("インデックスソート終了時間：" + Now.ToString("yyyy/MM/dd hh:mm:ss") + vbCrLf)
            End If
            Return True

        Catch ex As System.Exception
            '   エラーThrow
            Throw ex

        Finally
            'dispose
            eClsDbUmaRace.Dispose()
            ' The three BriraRenDiv objects are disposed on every exit, including cancel and error
            ' returns.
            eClsDbUmaRace = Nothing
            eClsDbBanushi.Dispose()
            eClsDbBanushi = Nothing
            eClsDbCourse.Dispose()
            eClsDbCourse = Nothing
        End Try
    End Function

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' ボタン使用可処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MsbButtonEnabled()
        ' Locks the eight action buttons while a job runs, so RunWorkerAsync cannot be called on a
        ' busy worker. It also gives the close button the caption that Close_Click reads as
        ' "cancel".
        Try
            btnJvDataNormal.IsEnabled = False
            btnJvDataThisWeek.IsEnabled = False
            btnJvDataSetUp.IsEnabled = False
            btnJvGameFuku.IsEnabled = False
            btnJvCourse.IsEnabled = False
            btnGcCollect.IsEnabled = False
            btnSetJvLink.IsEnabled = False
            btnDataTransfer.IsEnabled = False

            btnClose.Content = "キャンセル"

            ' Cleared so that a cancel requested during an earlier job cannot block the index sort
            ' of the new one.
            mblnCancel = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ボタン使用不可処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MsbButtonUnEnabled()
        Try

            ' Restores the idle state after load and after each job. Outside transfer mode, the
            ' transfer button is shown only when GfnJraVanTableTransferCheck_4X0 returns True;
            ' Hidden keeps its layout slot. In transfer mode, visibility stays as
            ' mDataTransModeDisplayChange set it.
            btnJvDataNormal.IsEnabled = True
            btnJvDataThisWeek.IsEnabled = True
            btnJvDataSetUp.IsEnabled = True
            btnJvGameFuku.IsEnabled = True
            btnJvCourse.IsEnabled = True
            btnGcCollect.IsEnabled = True
            btnSetJvLink.IsEnabled = True
            btnDataTransfer.IsEnabled = True

            If mblnDataTransModeFlg = False Then
                If clsTbCreate.GfnJraVanTableTransferCheck_4X0 Then
                    btnDataTransfer.Visibility = System.Windows.Visibility.Visible
                Else
                    btnDataTransfer.Visibility = System.Windows.Visibility.Hidden
                End If
            End If

            ' Close_Click compares against this exact caption to decide between closing and
            ' cancelling.
            btnClose.Content = "閉じる"

            mblnCancel = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ValueMax値をゼロクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mProgressMaxValueTextClear()
        Try
            ' Passing 0 and 0 blanks both count labels instead of showing 0/0. The bars themselves
            ' are left unchanged.
            GsbSetDownLoadCountText(0, 0)
            GsbSetImportCountText(0, 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' データ移行の表示設定を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mDataTransModeDisplayChange()
        Try

            ' Transfer-only layout: every job button and the version label are hidden, and the
            ' window shrinks by four button heights. With a button height of 30, the window loses
            ' 120. Hidden buttons keep their slots, so only the window edge moves.
            TitleLabel.Content = "データ移行"

            btnJvDataNormal.Visibility = System.Windows.Visibility.Hidden
            btnJvDataThisWeek.Visibility = System.Windows.Visibility.Hidden
            btnJvDataSetUp.Visibility = System.Windows.Visibility.Hidden
            btnJvGameFuku.Visibility = System.Windows.Visibility.Hidden
            btnJvCourse.Visibility = System.Windows.Visibility.Hidden
            btnGcCollect.Visibility = System.Windows.Visibility.Hidden
            btnSetJvLink.Visibility = System.Windows.Visibility.Hidden
            btnDataTransfer.Visibility = System.Windows.Visibility.Hidden
            JVVersionLabel.Visibility = System.Windows.Visibility.Hidden

            'ボタンの高さ×4の高さをマイナスする
            Me.Height = Me.Height - (btnJvDataNormal.Height * 4)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "バックグラウンドワーカーイベント"

    ''' <summary>
    ''' 「BackgroundWorker1.RunWorkerAsync()」が呼び出された時、実行される処理（この部分はバックグランドで実行される)
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread, so any change to the UI goes through the Gsb... methods.
        ' JV-Data jobs return MfnGetJvData's codes. Image jobs return 0 for success, 1 for no
        ' images, or the failure code. Optimise and transfer return 0 or 1, and an exception
        ' returns 999.
        Dim lngErr As Long = 0

        Try
            'キャンセルフラグ初期化
            mblnCancel = False
            ' Set for every job type before it starts, so DownLoadExecuteResult becomes True even
            ' if the job then fails or is cancelled.
            frmDllCommon.mblnDlExecuteFlg = True

            Select Case mbgwExec
                ' JV-Dataの取得
                Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp
                    ' A False return passes its code through unchanged. A True return with a
                    ' negative code passes that code too, and any other True becomes 0.
                    If MfnGetJvData(mbgwExec, lngErr) = False Then
                        e.Result = lngErr
                        Exit Select

                    ElseIf lngErr < 0 Then
                        e.Result = lngErr
                        Exit Select

                    End If

                    e.Result = 0
                    Exit Select

                Case gebgwExec.FukuImg, gebgwExec.CourseImg
                    ' On success lngErr holds the number of distinct images: a count above zero
                    ' becomes result 0, and none gives result 1, no data. On failure, -1 brings
                    ' up the JV-Link error dialog.
                    If MfnGetImage(mbgwExec, lngErr) = False Then
                        e.Result = lngErr
                        Exit Select

                    ElseIf lngErr <= 0 Then
                        e.Result = 1
                        Exit Select

                    End If

                    e.Result = 0
                    Exit Select

                ' Optimise and transfer reduce their outcome to 0 or 1. Per-table optimise
                ' failures are logged by mfnAllTableGcCollect itself.
                Case gebgwExec.GcCollect
                    If mfnAllTableGcCollect() = False Then
                        e.Result = 1
                        Exit Select

                    End If

                    e.Result = 0
                    Exit Select

                Case gebgwExec.DataTransfer
                    If mfnTableDataTransfer() = False Then
                        e.Result = 1
                        Exit Select

                    End If

                    e.Result = 0
                    Exit Select

                Case Else
                    ' An unknown job value requests cancellation, so the check below marks the run
                    ' as cancelled.
                    Me.BackgroundWorker1.CancelAsync()
            End Select

            '2014.10.10 Windows8対応
            'キャンセルが押下された場合
            If BackgroundWorker1.CancellationPending Then
                ' e.Cancel sends RunWorkerCompleted into its cancelled branch, which never reads
                ' e.Result. BackgroundWorker throws if Result is read after a cancelled run.
                e.Cancel = True
                'キャンセルフラグ
                mblnCancel = True
            End If

        Catch ex As System.Exception
            'ログ出力
            Call GsbSetTxtOut(ex.ToString() & vbCrLf)
            ' An exception is logged and reported as 999, which every completion branch shows as
            ' its generic failure. e.Cancel is not set here, so the cancel request does not turn
            ' this into a cancel message.
            e.Result = 999
            Me.BackgroundWorker1.CancelAsync()
            Return
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' 処理の途中経過を通知する時に、実行される処理
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            ' Every case is empty, so a progress report changes nothing here. On-screen progress
            ' is drawn by the Gsb... methods instead.
            Select Case mbgwExec
                ' JV-Dataの取得

                Case gebgwExec.JvDataNormal

                Case gebgwExec.JvDataThisWeek

                Case gebgwExec.JvDataSetUp

                Case gebgwExec.FukuImg

                Case gebgwExec.CourseImg

                Case gebgwExec.GcCollect

                Case gebgwExec.DataTransfer

            End Select

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerAsyncで開始した非同期処理が終了または中断された時、実行される処理
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント発生引数</param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim strMessage As String = ""

        Try

            ' Runs on the UI thread. A cancelled run shows one cancel message for every job type,
            ' adding a pointer to the download menu in transfer mode; otherwise e.Result chooses
            ' the message for the job. Finally always unlocks the buttons and restores both bar
            ' titles and 100-step bars for the next job.
            If e.Cancelled = True Then
                Select Case mbgwExec
                    ' JV-Dataの取得
                    Case gebgwExec.JvDataNormal, _
                          gebgwExec.JvDataThisWeek, _
                          gebgwExec.JvDataSetUp, _
                          gebgwExec.FukuImg, _
                          gebgwExec.CourseImg, _
                          gebgwExec.GcCollect, _
                          gebgwExec.DataTransfer
                        If mblnDataTransModeFlg Then
                            strMessage = "キャンセルされました。" + System.Environment.NewLine + System.Environment.NewLine + "ダウンロードメニューから続きを実行してください。"
                        Else
                            strMessage = "キャンセルされました。"
                        End If

                        Call clsJvCommon.gMessageInfoShow(strMessage, "情報")

                End Select
            Else
                Select Case mbgwExec
                    ' JV-Dataの取得
                    Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp
                        If mbgwExec = gebgwExec.JvDataNormal Then
                            strMessage = "通常"
                        ElseIf mbgwExec = gebgwExec.JvDataThisWeek Then
                            strMessage = "今週"
                        ElseIf mbgwExec = gebgwExec.JvDataSetUp Then
                            strMessage = "セットアップ"
                        End If


                        ' The codes come from MfnJvDataReadBgw and MfnGetJvData. -1 and -2 show
                        ' details stored in mstcJvErrInfo. 7 and 8 appear as info messages rather
                        ' than warnings. Any unlisted code, including 999, shows the generic read
                        ' failure.
                        Select Case e.Result
                            Case -1
                                'JV-Data読み込み（" & strMessage & "）に失敗しました。
                                Call frmDllCommon.gJvErrorMessage(frmDllCommon.mstcJvErrInfo.lngReutrnCode, _
                                                               frmDllCommon.mstcJvErrInfo.strMethodName, _
                                                               frmDllCommon.mstcJvErrInfo.strTitle)
                            Case -2
                                '警告ダイアログ
                                Call clsJvCommon.gMessageExclamationShow(frmDllCommon.mstcJvErrInfo.strMethodName, "警告")
                            Case 0
                                'JV-Data読み込み（" & strMessage & "）が終了しました。
                                Call clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strMessage & "）が終了しました。", "情報")
                            Case 1
                                'JV-Data読み込み（" & strMessage & "）の対象データが存在しません。
                                Call clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strMessage & "）の対象データが存在しません。", "情報")
                            Case 2
                                'JV-Linkの初期化ができません。SIDを設定してください。"
                                Call clsJvCommon.gMessageExclamationShow("JV-Linkの初期化ができません。SIDを設定してください。", "警告")
                            Case 3
                                '取得するデータが設定されていません。
                                Call clsJvCommon.gMessageExclamationShow("取得するデータが設定されていません。", "警告")
                            Case 4
                                'JV-Dataのダウンロードに失敗しました。
                                Call clsJvCommon.gMessageExclamationShow("JV-Dataのダウンロードに失敗しました。", "警告")
                            Case 5
                                '取り込むデータは存在しません。
                                Call clsJvCommon.gMessageInfoShow("取り込むデータは存在しません。", "情報")
                            Case 6
                                'JV-Dataの取り込みに失敗しました。
                                Call clsJvCommon.gMessageExclamationShow("JV-Dataの取り込みに失敗しました。", "警告")
                            Case 7
                                'ダウンロード情報の更新に失敗しました。
                                Call clsJvCommon.gMessageInfoShow("ダウンロード情報の更新に失敗しました。", "情報")
                            Case 8
                                '初期ダウンロード情報の更新に失敗しました。
                                Call clsJvCommon.gMessageInfoShow("初期ダウンロード情報の更新に失敗しました。", "情報")

                            Case Else
                                Call clsJvCommon.gMessageExclamationShow("JV-Data読み込み（" & strMessage & "）に失敗しました。", "警告")
                        End Select
                    Case gebgwExec.FukuImg, gebgwExec.CourseImg
                        If mbgwExec = gebgwExec.FukuImg Then
                            strMessage = "勝負服"
                        ElseIf mbgwExec = gebgwExec.CourseImg Then
                            strMessage = "コース"
                        End If
                        ' Image codes: -1 comes from JVInit or from a JVFukuFile/JVCourseFile2
                        ' result other than 0 or -1. 999 comes from a failed database write or an
                        ' exception and is shown as an update failure.
                        Select Case e.Result
                            Case -1
                                'JV-Data読み込みで失敗
                                Call frmDllCommon.gJvErrorMessage(frmDllCommon.mstcJvErrInfo.lngReutrnCode, _
                                                               frmDllCommon.mstcJvErrInfo.strMethodName, _
                                                               frmDllCommon.mstcJvErrInfo.strTitle)
                            Case 0
                                Call clsJvCommon.gMessageInfoShow(strMessage & "画像更新が終了しました。", "情報")
                            Case 1
                                '新規取得データーなし
                                Call clsJvCommon.gMessageInfoShow(strMessage & "画像の対象データが存在しません。", "情報")
                            Case Else
                                Call clsJvCommon.gMessageExclamationShow(strMessage & "画像更新に失敗しました。", "警告")
                        End Select
                    Case gebgwExec.GcCollect
                        Select Case e.Result
                            Case 0
                                Call clsJvCommon.gMessageInfoShow("最適化が終了しました。", "情報")
                            Case Else
                                Call clsJvCommon.gMessageExclamationShow("最適化に失敗しました。", "警告")
                        End Select
                    Case gebgwExec.DataTransfer
                        Select Case e.Result
                            Case 0
                                Call clsJvCommon.gMessageInfoShow("データ移行が終了しました。", "情報")
                            Case Else
                                Call clsJvCommon.gMessageExclamationShow("データ移行に失敗しました。", "警告")
                        End Select

                End Select

            End If

        Catch ex As System.Exception
            Call clsJvCommon.gExceptionMessage(ex)
        Finally
            '   ボタンの利用可
            Call MsbButtonUnEnabled()
            '   プログレスバータイトル設定
            GsbSetDownLoadProgressTitle("ダウンロード")
            '   読込プログレスタイトル設定
            GsbSetImportProgressTitle("読み込み")
            '   プログレスの初期化
            GsbSetDownLoadProgressInit(100)
            GsbSetImportProgressInit(100)

            ' In transfer mode the window closes after any result, cancelled or not, once the
            ' message has been shown.
            If mblnDataTransModeFlg Then
                mblnFormCloseFlg = True

                Me.Close()
            End If

        End Try
    End Sub
#End Region

#Region "デリゲートメソッド"
    ''' <summary>ダウンロード件数を設定</summary>
    ''' <param name="PintValue">件数</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadCountText(PintValue As Integer, PintMaxValue As Integer)
        Try
            ' All Gsb... methods share this pattern. On the UI thread they update the control.
            ' From another thread they re-enter themselves through Dispatcher.Invoke, which blocks
            ' the worker until the UI thread has run the call, so updates keep their call order.
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                If PintValue = 0 And PintMaxValue = 0 Then
                    '2015.01.05 PCが壊れてた対応で追加
                    lblDownloadCountString.Content = ""
                Else
                    ' Shows value/max: 12 and 40 give "12/40". Only the pair 0 and 0 blanks the
                    ' label; 0 of 40 still shows "0/40".
                    lblDownloadCountString.Content = (PintValue.ToString() + "/" + PintMaxValue.ToString())
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText), PintValue, _
                                     PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>取得件数を設定</summary>
    ''' <param name="PintValue">件数</param>
    ''' <remarks></remarks>
    Public Sub GsbSetImportCountText(PintValue As Integer, PintMaxValue As Integer)
        Try
            ' Same logic as GsbSetDownLoadCountText, but it writes the shared ImportCountString
            ' label.
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                If PintValue = 0 And PintMaxValue = 0 Then
                    '2015.01.05 PCが壊れてた対応で追加
                    ImportCountString.Content = ""
                Else
                    ImportCountString.Content = (PintValue.ToString() + "/" + PintMaxValue.ToString())
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetImportCountTextDelegate(AddressOf GsbSetImportCountText), PintValue, _
                                     PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>ログ出力</summary>
    ''' <param name="pstrValue">ログに出力する文字列</param>
    ''' <remarks></remarks>
    Public Sub GsbSetTxtOut(pstrValue As String)
        Try
            ' Log lines go to clsDbCreate.gGalnoLio.GsbDebug on the UI thread, so each log call
            ' from the worker waits for the UI thread.
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                clsDbCreate.gGalnoLio.GsbDebug(pstrValue)
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut), pstrValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>ダウンロード進捗ウィンドウのタイトルを設定</summary>
    ''' <param name="PstrText">設定文字列</param>
    Public Sub GsbSetDownLoadProgressTitle(PstrText As String)
        Try
            If Me.Dispatcher.CheckAccess() Then
                ' A blank title is ignored and the current caption kept.
                If PstrText.Trim() <> "" Then
                    '   UIスレッドから呼び出されている場合、UIの更新を行う
                    Me.Label1.Content = PstrText
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle), _
                                     PstrText)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>読み込み進捗ウィンドウのタイトルを設定</summary>
    ''' <param name="PstrText">設定文字列</param>
    Public Sub GsbSetImportProgressTitle(PstrText As String)
        Try
            If Me.Dispatcher.CheckAccess() Then
                ' A blank title is ignored here too, leaving the read bar's caption as it was.
                If PstrText.Trim() <> "" Then
                    '   UIスレッドから呼び出されている場合、UIの更新を行う
                    Me.Label2.Content = PstrText
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetImportProgressTitleDelegate(AddressOf GsbSetImportProgressTitle), _
                                     PstrText)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>ダウンロード進捗の最小値と最大値を設定</summary>
    ''' <param name="PintMaxValue">最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressInit(PintMaxValue As Integer)
        Try
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                prgDownload.Minimum = 0
                ' The maximum is the given value capped at 100: 37 gives 37, 250 gives 100, and 0
                ' gives 0. Value restarts at 0.
                If (PintMaxValue < 100) Then
                    prgDownload.Maximum = PintMaxValue
                Else
                    prgDownload.Maximum = 100
                End If
                prgDownload.Value = 0
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit), _
                                     PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>読み込み進捗の最小値と最大値を設定</summary>
    ''' <param name="PintMaxValue">最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetImportProgressInit(PintMaxValue As Integer)
        Try
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                ProgressImport.Minimum = 0
                ' Same capping as GsbSetDownLoadProgressInit, applied to the shared read bar.
                If (PintMaxValue < 100) Then
                    ProgressImport.Maximum = PintMaxValue
                Else
                    ProgressImport.Maximum = 100
                End If
                ProgressImport.Value = 0
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbSetImportProgressInitDelegate(AddressOf GsbSetImportProgressInit), _
                                     PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>ダウンロード進捗を表示</summary>
    ''' <param name="PintValue">現在のVALUE値</param>
    ''' <param name="PintMaxValue">最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbDownLoadProgress(PintValue As Integer, PintMaxValue As Integer)
        Dim intPercent As Integer

        Try
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                If PintMaxValue <> 0 Then
                    ' Below 100, the bar's Maximum equals the max, so scaling by max/max gives
                    ' back PintValue: 7 of 30 gives 7. From 100 up the result is a percentage: 125
                    ' of 250 gives 50. VB's / is floating point and the Integer assignment rounds,
                    ' so 1 of 300 gives 0. A max of 0 leaves intPercent at 0.
                    If PintMaxValue < 100 Then
                        intPercent = PintValue / PintMaxValue * PintMaxValue
                    Else
                        intPercent = PintValue / PintMaxValue * 100
                    End If
                End If
                ' Values above the bar's Maximum are clamped: 38 against a bar of 37 shows 37.
                If prgDownload.Maximum >= intPercent Then
                    prgDownload.Value = intPercent
                Else
                    prgDownload.Value = prgDownload.Maximum
                End If

                '   値を整数取得、5刻み表示
                If prgDownload.Value Mod 5 = 0 Then
                    Return
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress), PintValue, PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>読み込み進捗を表示</summary>
    ''' <param name="PintValue">現在のVALUE値</param>
    ''' <param name="PintMaxValue">最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbImportProgress(PintValue As Integer, PintMaxValue As Integer)
        Dim intPercent As Integer

        Try
            If Me.Dispatcher.CheckAccess() Then
                '   UIスレッドから呼び出されている場合、UIの更新を行う
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        ' Same scaling as GsbDownLoadProgress. After Window_Loaded, prgImport and
                        ' ProgressImport are the same bar.
                        intPercent = PintValue / PintMaxValue * PintMaxValue
                    Else
                        intPercent = PintValue / PintMaxValue * 100
                    End If
                End If
                If ProgressImport.Maximum >= intPercent Then
                    ProgressImport.Value = intPercent
                Else
                    ProgressImport.Value = prgImport.Maximum
                End If

                '   値を整数取得、5刻み表示
                If ProgressImport.Value Mod 5 = 0 Then
                    Return
                End If
            Else
                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合
                '呼び出し
                Me.Dispatcher.Invoke(New GsbImportProgressDelegate(AddressOf GsbImportProgress), PintValue, PintMaxValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs JVRead on the UI thread, where Window_Loaded created the JV-Link control. From the
    ''' worker, the four ByRef values are packed into an object array, and the method calls itself
    ''' through Dispatcher.Invoke with that array. The array elements are then copied back into the
    ''' ByRef parameters.
    ''' </summary>
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, _
                               ByRef PintBuffSize As Integer, _
                               ByRef PstrFileName As String, _
                               ByRef PintResult As Integer)
        Try

            If Me.Dispatcher.CheckAccess() Then

                '   UIスレッドから呼び出されている場合、UIの更新を行う
                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)

            Else
                Dim objArg(3) As Object

                objArg(0) = PstrBuff
                objArg(1) = PintBuffSize
                objArg(2) = PstrFileName
                objArg(3) = PintResult

                'セットされたデリゲートオブジェクトのインスタンスが異なるスレッドに属している場合

                '呼び出し
                Call Me.Dispatcher.Invoke(New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead), objArg)

                PstrBuff = objArg(0)
                PintBuffSize = objArg(1)
                PstrFileName = objArg(2)
                PintResult = objArg(3)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "画像DL関連処理"
    ''' <summary>
    ''' JV-Link連携にてデータをダウンロードする処理
    ''' </summary>
    ''' <param name="pbgwExec">gebgwExec 実行するダウンロード種別</param>
    ''' <returns>True:正常終了 False:エラー終了</returns>
    ''' <remarks></remarks>
    Private Function MfnGetImage(pbgwExec As gebgwExec, ByRef plngDataCnt As Long) As Boolean

        ' Builds the image folder under the database path and runs the image job for the chosen
        ' pattern. A path P becomes P\FukuImg for silks and P\CourseImg for courses, and a path
        ' already ending in a backslash gets none added. Exceptions are shown here and turned into
        ' count 999, which the completion handler reports as failure.
        Dim peDataShubetu As frmDllCommon.mePattern = frmDllCommon.mePattern.Fuku
        Dim blnRtn As Boolean = False
        '   JV-Link連携
        Try
            'ダウンロードする画像保存先
            frmDllCommon.mstrImageSavePath = frmDllCommon.mstrDbPath
            If (Not frmDllCommon.mstrImageSavePath.Substring(frmDllCommon.mstrImageSavePath.Length - 1, 1).Equals("\")) Then
                frmDllCommon.mstrImageSavePath += "\"
            End If

            If (pbgwExec = gebgwExec.FukuImg) Then
                frmDllCommon.mstrImageSavePath += "FukuImg"
                peDataShubetu = frmDllCommon.mePattern.Fuku
            ElseIf (pbgwExec = gebgwExec.CourseImg) Then
                frmDllCommon.mstrImageSavePath += "CourseImg"
                peDataShubetu = frmDllCommon.mePattern.Course
            End If

            '   対象データ取得
            '   JV-Data読込内容をDBに取込
            If gblnGetImageFile(peDataShubetu, plngDataCnt) Then
                blnRtn = True
            End If

        Catch ex As Exception
            Call clsJvCommon.gExceptionMessage(ex)
            plngDataCnt = 999
        End Try

        Return blnRtn

    End Function
    Public Function gblnGetImageFile(pePtn As frmDllCommon.mePattern, ByRef plngDataCnt As Long) As Boolean

        ' The image job runs in three passes. It collects distinct image names from the image
        ' table into mhashImage, downloads each through JV-Link into the folder, then reads each
        ' file back and writes it to the table. plngDataCnt returns the distinct count on success,
        ' -1 after a JV-Link error, or 999 after a failed write. Finally optimises the image table
        ' and deletes every file in the folder, whether the job succeeded, failed or was
        ' cancelled.
        Dim lngRet As Long = 0

        '   前画面から呼び出された場合
        Try
            Call mInfoClear()
            GsbSetDownLoadProgressTitle("データ集計")                  '   ダウンロードProgressタイトル設定
            GsbSetImportProgressTitle("ファイル作成中（１／２）")              '   読み込みProgressタイトル設定
            GsbSetDownLoadProgressInit(100)              '   ダウンロードプログレスの表示を初期化
            GsbSetImportProgressInit(100)      '   読込プログレスの表示を初期化

            '   データ件数取得
            If pePtn = frmDllCommon.mePattern.Fuku Then
                ' mlngReadDataCnt becomes the image table's row count, which mInfoClear zeroed
                ' just before. It is the denominator of the collection progress.
                frmDllCommon.mlngReadDataCnt = frmDllCommon.mlngReadDataCnt + mfnGetDataCount(frmDllCommon.meTable.JvFukuImage)
                Call GsbSetDownLoadProgressInit(100)      '   ダウンロードプログレスの表示を初期化

                '   画像データの取得
                Call mGetFukuImage()
            ElseIf pePtn = frmDllCommon.mePattern.Course Then
                frmDllCommon.mlngReadDataCnt = frmDllCommon.mlngReadDataCnt + mfnGetDataCount(frmDllCommon.meTable.JvCourseImage)
                Call GsbSetDownLoadProgressInit(100)      '   ダウンロードプログレスの表示を初期化

                Call mGetCourseImage()
            End If

            'キャンセルボタン押下処理
            If BackgroundWorker1.CancellationPending = True Then
                ' A cancel returns False, but DoWork then marks the run as cancelled, so
                ' plngDataCnt is never shown.
                Return False
            End If

            '保存すべき画像が存在しているか確認
            plngDataCnt = frmDllCommon.mlngDataCnt
            ' No names means nothing to download. True is returned with count 0, which DoWork
            ' turns into result 1, no target data.
            If Not frmDllCommon.mlngDataCnt > 0 Then
                Return True
            End If

            'ここからJV-Link処理
            'JV-Link画像ファイルダウンロード処理
            If Not mfnGetJvFileDownLoad(pePtn, lngRet) Then
                ' The download step's code, -1 for JV-Link errors, becomes the job's code.
                plngDataCnt = lngRet
                Return False
            End If
            'キャンセルボタン押下処理
            If BackgroundWorker1.CancellationPending = True Then
                Return False
            End If

            'JV-Linkで保存した画像ファイルをバイナリデータに変換してデータベースに登録する
            If Not MfnWriteJvDownLoadFile(pePtn) Then
                ' A failed write reports 999, the generic update failure.
                plngDataCnt = 999
                Return False
            End If
            'キャンセルボタン押下処理
            If BackgroundWorker1.CancellationPending = True Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally

            If pePtn = frmDllCommon.mePattern.Fuku Then
                '   ガベージコレクト実行
                Call msbFukuGcCollect()
            ElseIf pePtn = frmDllCommon.mePattern.Course Then
                '   ガベージコレクト実行
                Call msbCourseGcCollect()
            End If
            'ファイルの削除
            Call msbImageFileDelete()
        End Try
    End Function

    ''' <summary>
    ''' JV-Link画像取得情報を初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mInfoClear()
        Try

            ' Resets the shared counters and replaces mhashImage with an empty Hashtable, so names
            ' from an earlier image job are never carried into this one.
            frmDllCommon.mlngDataCnt = 0
            frmDllCommon.mlngReadDataCnt = 0
            frmDllCommon.mhashImage.Clear()
            frmDllCommon.mhashImage = New Hashtable

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' テーブルに存在する件数を取得する処理(Private Function)
    ''' </summary>
    ''' <param name="peTable">件数を取得するテーブル名</param>
    ''' <returns>テーブルに存在する件数</returns>
    ''' <remarks></remarks>
    Private Function mfnGetDataCount(peTable As frmDllCommon.meTable) As Long

        ' Builds the key-field list for the chosen table with empty values and asks BriraRen for
        ' the matching row count. A database failure returns 0 instead of raising an error. Any
        ' table value not listed falls through to the course-image table.
        Dim strTable As String = ""
        Dim lngDataCount As Long = 0
        Dim blnDb As Boolean = False
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing

        Try

            Select Case peTable

                Case frmDllCommon.meTable.JvSeRaceUma
                    '   出馬表Endexデータ読込用
                    ReDim stcSelectInfos(7)
                    stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
                    stcSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
                    stcSelectInfos(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                    stcSelectInfos(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
                    stcSelectInfos(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
                    stcSelectInfos(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
                    stcSelectInfos(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
                    stcSelectInfos(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

                    strTable = clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma
                Case frmDllCommon.meTable.JvBnBanusi
                    '   馬主Endexデータ読込用
                    ReDim stcSelectInfos(0)
                    stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")

                    strTable = clsJV_BN_BANUSI.gstrTNM_JvBnBanusi
                Case frmDllCommon.meTable.JvCsCourse
                    '   コース情報Endexデータ読込用
                    ReDim stcSelectInfos(3)
                    stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                    stcSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
                    stcSelectInfos(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
                    stcSelectInfos(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")

                    strTable = clsJV_CS_COURSE.gstrTNM_JvCsCourse
                Case frmDllCommon.meTable.JvFukuImage
                    '　JV-Linkダウンロード用すで使用する主キー項目
                    ReDim stcSelectInfos(0)
                    stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")

                    strTable = clsFUKU_IMG.gstrTNM_FukuImg
                Case Else
                    '　JV-Linkダウンロード用すで使用する主キー項目
                    ReDim stcSelectInfos(0)
                    stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")

                    strTable = clsCOURSE_IMG.gstrTNM_CourseImg

            End Select

            ' 指定テーブルの件数取得
            blnDb = clsDbCreate.gBriraRen.DataSelectCount(strTable, 0, stcSelectInfos,
                                                        BriraRen.BriraRen.COMPPARE.COMP_EQU, lngDataCount)
            If Not blnDb Then
                '   データベースエラーは返さない
                Return 0 '   エラーの場合ゼロ返し
            End If

            Return lngDataCount

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV-link連携にてデータをダウンロードする処理(画像関連テーブルに存在するレコード分ダウンロードする)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mGetUmaRace()

        ' Walks the JvSeRaceUma table with READ_FIRST and then READ_NEXT until DataSelect returns
        ' False. Each distinct trimmed Fukusyoku value is added to mhashImage and counted in
        ' mlngDataCnt. Each row arrives in the 555-character buffer, and SetData splits it into
        ' fields. Progress shows rows read against mlngReadDataCnt.
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing        '   検索テーブル項目設定
        Dim blnDataExist As Boolean
        Dim strGetBuff As String = Space(555)    '   データバッファ取得
        Dim objUmaRace As JVLink_Stluct.JV_SE_RACE_UMA = New JVLink_Stluct.JV_SE_RACE_UMA
        Dim eReadMode As Integer = BriraRen.BriraRen.READMODE.READ_FIRST
        Dim lngDataCnt As Long = 0
        Dim blnFirstWrite As Boolean = False
        Dim stcFileDownload As frmDllCommon.stcImage = New frmDllCommon.stcImage
        stcFileDownload.strName = ""
        stcFileDownload.strDataName = ""
        stcFileDownload.strFullFilePath = ""
        stcFileDownload.intDownLoadResult = 0

        Try
            '   検索テーブル項目設定
            ReDim stcSelectInfos(7)
            stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            stcSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            stcSelectInfos(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            stcSelectInfos(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            stcSelectInfos(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            stcSelectInfos(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            stcSelectInfos(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
            stcSelectInfos(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            frmDllCommon.mlngReadCnt = 0
            Do While True
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Do
                End If

                '   データ取得
                blnDataExist = clsDbCreate.gBriraRen.DataSelect(clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma, 0, stcSelectInfos,
                                                             strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, eReadMode)
                'データが存在しない場合
                If Not blnDataExist Then
                    Exit Do
                End If

                With objUmaRace
                    '   構造体展開（データ取り込み用）
                    .SetData(strGetBuff)
                    'DLファイル保存処理
                    stcFileDownload.strName = .Fukusyoku
                    ' Duplicates are counted only once, so mlngDataCnt is the number of distinct
                    ' names, while mlngReadCnt counts every row.
                    If Not frmDllCommon.mhashImage.ContainsKey(.Fukusyoku.Trim()) Then
                        'データ保存
                        frmDllCommon.mhashImage.Add(.Fukusyoku.Trim(), stcFileDownload)
                        frmDllCommon.mlngDataCnt += 1
                    End If

                    ' 次レコード読み込みへ
                    eReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                    frmDllCommon.mlngReadCnt += 1

                    Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                    Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                End With
            Loop
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' JV-link連携にてデータをダウンロードする処理(画像関連テーブルに存在するレコード分ダウンロードする)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mGetBanushi()

        ' Same walk over the JvBnBanusi table, with a 477-character buffer. mlngReadCnt is not
        ' reset here. A cancel leaves through Exit Sub, which skips the final full-bar update.
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing        '   検索テーブル項目設定
        Dim blnDataExist As Boolean
        Dim strGetBuff As String = Space(477)    '   データバッファ取得
        Dim objBanushi As JVLink_Stluct.JV_BN_BANUSI = New JVLink_Stluct.JV_BN_BANUSI
        Dim eReadMode As Integer = BriraRen.BriraRen.READMODE.READ_FIRST
        Dim lngDataCnt As Long = 0
        Dim blnFirstWrite As Boolean = False
        Dim stcFileDownload As frmDllCommon.stcImage = New frmDllCommon.stcImage
        stcFileDownload.strName = ""
        stcFileDownload.strDataName = ""
        stcFileDownload.strFullFilePath = ""
        stcFileDownload.intDownLoadResult = 0

        Try
            '   検索テーブル項目設定
            ReDim stcSelectInfos(0)
            stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")

            Do While True
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Sub
                End If
                '   データ取得
                blnDataExist = clsDbCreate.gBriraRen.DataSelect(clsJV_BN_BANUSI.gstrTNM_JvBnBanusi, 0, stcSelectInfos,
                                                             strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, eReadMode)
                'データが存在しない場合
                If Not blnDataExist Then
                    Exit Do
                End If

                With objBanushi
                    '   構造体展開（データ取り込み用）
                    .SetData(strGetBuff)
                    'DLファイル保存処理
                    stcFileDownload.strName = .Fukusyoku
                    If Not frmDllCommon.mhashImage.ContainsKey(.Fukusyoku.Trim()) Then
                        'データ保存
                        frmDllCommon.mhashImage.Add(.Fukusyoku.Trim(), stcFileDownload)
                        frmDllCommon.mlngDataCnt += 1
                    End If

                    ' 次レコード読み込みへ
                    eReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                    frmDllCommon.mlngReadCnt += 1
                    Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                    Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                End With
            Loop
            Call GsbDownLoadProgress(100, 100)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' JV-link連携にてデータをダウンロードする処理(コース関連テーブルに存在するレコード分ダウンロードする)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mGetCourse()

        ' Walks the JvCsCourse table with a 6829-character buffer and keys images by a
        ' 16-character name. The parts are year 4, month 2 and day 2 from KaishuDate, then JyoCD
        ' 2, Kyori 4 and TrackCD 2. Each part is zero-padded by Right(zeros & x, n), so JyoCD "5"
        ' becomes "05" and Kyori "1200" stays "1200". strDataName has the same layout built from
        ' head.MakeDate.
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing        '   検索テーブル項目設定
        Dim blnDataExist As Boolean
        Dim strGetBuff As String = Space(6829)
        Dim objCourse As JVLink_Stluct.JV_CS_COURSE = New JVLink_Stluct.JV_CS_COURSE
        Dim eReadMode As Integer = BriraRen.BriraRen.READMODE.READ_FIRST
        Dim lngDataCnt As Long = 0
        Dim blnFirstWrite As Boolean = False
        Dim strJV_CS_COURSE As String = ""
        Dim strJV_CS_COURSE_Bak As String = ""
        Dim stcFileDownload As frmDllCommon.stcImage = New frmDllCommon.stcImage
        stcFileDownload.strName = ""
        stcFileDownload.strDataName = ""
        stcFileDownload.strFullFilePath = ""
        stcFileDownload.intDownLoadResult = 0

        Try
            '   検索テーブル項目設定
            ReDim stcSelectInfos(3)
            stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            stcSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
            stcSelectInfos(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
            stcSelectInfos(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")

            frmDllCommon.mlngReadCnt = 0
            Do While True
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Do
                End If
                '   データ取得
                blnDataExist = clsDbCreate.gBriraRen.DataSelect(clsJV_CS_COURSE.gstrTNM_JvCsCourse, 0, stcSelectInfos,
                                                             strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, eReadMode)
                'データが存在しない場合
                If Not blnDataExist Then
                    Exit Do
                End If

                With objCourse
                    '   構造体展開（データ取り込み用）
                    .SetData(strGetBuff)
                    'DLファイル保存処理
                    strJV_CS_COURSE = ""
                    '   ファイル名編集(例:開催日+場所+距離+トラック)
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("0000" & .KaishuDate.Year.Trim(), 4)
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("00" & .KaishuDate.Month.Trim(), 2)
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("00" & .KaishuDate.Day.Trim(), 2)          '改修年月日
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("00" & .JyoCD.Trim(), 2)        '場所コード
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("0000" & .Kyori.Trim(), 4)     '距離
                    strJV_CS_COURSE = strJV_CS_COURSE & Right("00" & .TrackCD.Trim(), 2)     'トラックコード

                    strJV_CS_COURSE_Bak = ""
                    '   ファイル名編集(例:開催日+場所+距離+トラック)
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("0000" & .head.MakeDate.Year.Trim(), 4)
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("00" & .head.MakeDate.Month.Trim(), 2)
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("00" & .head.MakeDate.Day.Trim(), 2)          'データ作成年月日
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("00" & .JyoCD.Trim(), 2)        '場所コード
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("0000" & .Kyori.Trim(), 4)     '距離
                    strJV_CS_COURSE_Bak = strJV_CS_COURSE_Bak & Right("00" & .TrackCD.Trim(), 2)     'トラックコード

                    stcFileDownload.strName = strJV_CS_COURSE.Trim()
                    stcFileDownload.strDataName = strJV_CS_COURSE_Bak.Trim()

                    ' Two rows with the same key keep the first row's strDataName, because later
                    ' duplicates are not added.
                    If Not frmDllCommon.mhashImage.ContainsKey(strJV_CS_COURSE.Trim()) Then
                        'データ保存
                        frmDllCommon.mhashImage.Add(strJV_CS_COURSE.Trim(), stcFileDownload)
                        frmDllCommon.mlngDataCnt += 1
                    End If

                    ' 次レコード読み込みへ
                    eReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                    frmDllCommon.mlngReadCnt += 1
                    Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                    Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                End With
            Loop
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' JV-link連携にてデータをダウンロードする処理(画像関連テーブルに存在するレコード分ダウンロードする)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mGetFukuImage()

        ' Keys images by the first 60 bytes of each image-table row. The string is converted to
        ' bytes, and MidB2S takes bytes 1 to 60, the name field that MfnGetBinaryData writes
        ' padded with spaces. Trimming removes the padding, so a stored name reads back as the
        ' same key, and each distinct name is counted once.
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing        '   検索テーブル項目設定
        Dim blnDataExist As Boolean
        Dim strGetBuff As String = ""    '   データバッファ取得
        Dim eReadMode As Integer = BriraRen.BriraRen.READMODE.READ_FIRST
        Dim lngDataCnt As Long = 0
        Dim blnFirstWrite As Boolean = False
        Dim stcFileDownload As frmDllCommon.stcImage = New frmDllCommon.stcImage
        Dim strFukusyoku As String = ""
        Dim bytStr() As Byte

        stcFileDownload.strName = ""
        stcFileDownload.strDataName = ""
        stcFileDownload.strFullFilePath = ""
        stcFileDownload.intDownLoadResult = 0

        Try
            '   検索テーブル項目設定
            ReDim stcSelectInfos(0)
            stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")
            frmDllCommon.mlngReadCnt = 0
            Do While True
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Do
                End If
                '   データ取得
                blnDataExist = clsDbCreate.gBriraRen.DataSelect(clsFUKU_IMG.gstrTNM_FukuImg, 0, stcSelectInfos,
                                                             strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, eReadMode)
                'データが存在しない場合
                If Not blnDataExist Then
                    Exit Do
                End If

                bytStr = JVLink_Stluct.Str2Byte(strGetBuff)
                strFukusyoku = JVLink_Stluct.MidB2S(bytStr, 1, 60)
                'DLファイル保存処理
                stcFileDownload.strName = strFukusyoku.Trim

                If Not frmDllCommon.mhashImage.ContainsKey(strFukusyoku.Trim) Then
                    'データ保存
                    frmDllCommon.mhashImage.Add(strFukusyoku.Trim, stcFileDownload)
                    frmDllCommon.mlngDataCnt += 1
                End If
                '   次レコード読み込みへ
                eReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                frmDllCommon.mlngReadCnt += 1
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
            Loop
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' JV-link連携にてデータをダウンロードする処理(コース関連テーブルに存在するレコード分ダウンロードする)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mGetCourseImage()

        ' Same as mGetFukuImage, over the course-image table and keyed on the leading 60 bytes of
        ' each row.
        Dim stcSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing        '   検索テーブル項目設定
        Dim blnDataExist As Boolean
        Dim strGetBuff As String = ""    '   データバッファ取得
        Dim eReadMode As Integer = BriraRen.BriraRen.READMODE.READ_FIRST
        Dim lngDataCnt As Long = 0
        Dim blnFirstWrite As Boolean = False
        Dim stcFileDownload As frmDllCommon.stcImage = New frmDllCommon.stcImage
        Dim strFukusyoku As String = ""
        Dim bytStr() As Byte

        stcFileDownload.strName = ""
        stcFileDownload.strDataName = ""
        stcFileDownload.strFullFilePath = ""
        stcFileDownload.intDownLoadResult = 0

        Try
            '   検索テーブル項目設定
            ReDim stcSelectInfos(0)
            stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")
            frmDllCommon.mlngReadCnt = 0
            Do While True
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Do
                End If
                '   データ取得
                blnDataExist = clsDbCreate.gBriraRen.DataSelect(clsCOURSE_IMG.gstrTNM_CourseImg, 0, stcSelectInfos,
                                                             strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, eReadMode)
                'データが存在しない場合
                If Not blnDataExist Then
                    Exit Do
                End If

                bytStr = JVLink_Stluct.Str2Byte(strGetBuff)
                strFukusyoku = JVLink_Stluct.MidB2S(bytStr, 1, 60)
                'DLファイル保存処理
                stcFileDownload.strName = strFukusyoku.Trim

                If Not frmDllCommon.mhashImage.ContainsKey(strFukusyoku.Trim) Then
                    'データ保存
                    frmDllCommon.mhashImage.Add(strFukusyoku.Trim, stcFileDownload)
                    frmDllCommon.mlngDataCnt += 1
                End If

                ' 次レコード読み込みへ
                eReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                frmDllCommon.mlngReadCnt += 1
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
            Loop
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' JV-LinkSdk4.4を使用して画像を取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mfnGetJvFileDownLoad(pePtn As frmDllCommon.mePattern, ByRef PlngResult As Long) As Boolean
        ' Downloads one image per key in mhashImage. The method name and title stored first are
        ' what a failed file call reports; a JVInit failure overwrites them with its own. Each
        ' entry gets its full path and the JV-Link result. 0 and -1 are accepted, and any other
        ' result stops with -1, storing that code.
        Dim strMethodName As String = ""
        Dim strErrTitle As String = ""
        Dim stcFileDownLoad As frmDllCommon.stcImage = New frmDllCommon.stcImage
        Dim lngDataCount As Long = 0
        Dim hashNewImage As Hashtable = New Hashtable

        Try
            'JVDLメソッドコール先設定
            If pePtn = frmDllCommon.mePattern.Fuku Then
                strMethodName = "JVFukuFile"
                strErrTitle = "JVFukuFileエラー"
                frmDllCommon.mstcJvErrInfo.strMethodName = "JVFukuFile"
                frmDllCommon.mstcJvErrInfo.strTitle = "JVFukuFileエラー"
            Else
                strMethodName = "JVCourseFile2"
                strErrTitle = "JVCourseFile2エラー"
                frmDllCommon.mstcJvErrInfo.strMethodName = "JVCourseFile2"
                frmDllCommon.mstcJvErrInfo.strTitle = "JVCourseFile2エラー"
            End If

            ' データダウンロードフォルダの作成
            If Not System.IO.Directory.Exists(frmDllCommon.mstrImageSavePath) Then
                ' Created when missing. gblnGetImageFile's Finally empties it again after the job.
                System.IO.Directory.CreateDirectory(frmDllCommon.mstrImageSavePath)
            End If

            'JV-Linkの初期化
            If gfnJvInit(False) = False Then
                PlngResult = -1
                Return False
            End If

            'プログレスバーに最大表示数を設定.
            Call GsbSetImportProgressInit(100)

            lngDataCount = 0
            'データベースから読み込んだデータの画像分だけ、画像を取得
            For Each strKey As String In frmDllCommon.mhashImage.Keys

                'ダウンロードキャンセルが押下された場合処理を抜ける
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcFileDownLoad = frmDllCommon.mhashImage(strKey)

                'URIを指定して画像を保存
                If stcFileDownLoad.strName.Trim = "" Then
                    ' A blank name is downloaded as No_Image, so the file still gets a name.
                    stcFileDownLoad.strName = "No_Image"
                End If
                ' Path = folder + "\" + name + extension, so name N becomes folder\N.bmp for silks
                ' and folder\N.gif for courses.
                stcFileDownLoad.strFullFilePath = frmDllCommon.mstrImageSavePath + "\" + stcFileDownLoad.strName.Trim
                If pePtn = frmDllCommon.mePattern.Fuku Then
                    '勝負服
                    stcFileDownLoad.strFullFilePath = stcFileDownLoad.strFullFilePath + ".bmp"
                    stcFileDownLoad.intDownLoadResult = Me.AxJVLink1.JVFukuFile(stcFileDownLoad.strName, stcFileDownLoad.strFullFilePath)
                Else
                    'コース
                    stcFileDownLoad.strFullFilePath = stcFileDownLoad.strFullFilePath + ".gif"
                    stcFileDownLoad.intDownLoadResult = Me.AxJVLink1.JVCourseFile2(stcFileDownLoad.strName, stcFileDownLoad.strFullFilePath)
                End If

                If stcFileDownLoad.intDownLoadResult <> 0 And stcFileDownLoad.intDownLoadResult <> -1 Then
                    'エラー
                    frmDllCommon.mstcJvErrInfo.lngReutrnCode = stcFileDownLoad.intDownLoadResult
                    PlngResult = -1
                    Return False
                End If

                ' Updated entries go into a new table instead of back into mhashImage while its
                ' Keys are being enumerated, because changing a Hashtable during enumeration makes
                ' the enumerator throw. The new table replaces the old one after the loop.
                hashNewImage.Add(strKey, stcFileDownLoad)

                ' Progress runs against mlngDataCnt, the number of distinct names.
                lngDataCount += 1
                'ダウンロード完了処理件数表示
                Call GsbImportProgress(lngDataCount, frmDllCommon.mlngDataCnt)
                'ダウンロード件数表示
                Call GsbSetImportCountText(lngDataCount, frmDllCommon.mlngDataCnt)

            Next

            '取得した情報をコレクションに設定
            frmDllCommon.mhashImage.Clear()
            frmDllCommon.mhashImage = hashNewImage
            Call GsbImportProgress(100, 100)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV-Linkで保存した写真ファイルをバイナリデータに変換してからデータベースに書き込み処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MfnWriteJvDownLoadFile(pePtn As frmDllCommon.mePattern) As Boolean

        ' Second pass over mhashImage. Each entry with result 0 or -1 is loaded from its file,
        ' packed by MfnGetBinaryData and written with DataWrite into the image table.
        ' mfnGetJvFileDownLoad stops at any other result, so every entry that reaches here carries
        ' 0 or -1. The first failed write returns False, which the caller reports as 999.
        Dim strTable As String = ""
        Dim bytImage() As Byte = Nothing
        Dim stcFileDownLoad As frmDllCommon.stcImage = New frmDllCommon.stcImage
        Dim lngDataCount As Long = 0
        Dim strBackKey As String = ""

        Try
            ' テーブル名選択
            If pePtn = frmDllCommon.mePattern.Fuku Then
                strTable = clsFUKU_IMG.gstrTNM_FukuImg
            Else
                strTable = clsCOURSE_IMG.gstrTNM_CourseImg
            End If

            'プログレスバータイトル設定
            Call GsbSetImportProgressTitle("ファイル作成中（２／２）")

            'プログレスバーに最大表示数を設定.
            Call GsbSetImportProgressInit(100)

            lngDataCount = 0
            'データベースから読み込んだデータの画像分だけ、画像を取得
            For Each strKey As String In frmDllCommon.mhashImage.Keys

                'ダウンロードキャンセルが押下された場合処理を抜ける
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcFileDownLoad = frmDllCommon.mhashImage(strKey)

                'URIを指定して画像を保存
                If stcFileDownLoad.intDownLoadResult = 0 Or stcFileDownLoad.intDownLoadResult = -1 Then
                    'DataWrite
                    If MfnGetBinaryData(stcFileDownLoad, bytImage) = True Then
                        If clsDbCreate.gBriraRen.DataWrite(strTable, bytImage, True, "") = False Then
                            Return False
                        End If
                    End If
                End If

                lngDataCount += 1
                'ダウンロード完了処理件数表示
                Call GsbImportProgress(lngDataCount, frmDllCommon.mlngDataCnt)
                'ダウンロード件数表示
                Call GsbSetImportCountText(lngDataCount, frmDllCommon.mlngDataCnt)


            Next
            Call GsbImportProgress(100, 100)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ダウンロードした画像ファイルをバイナリデータに変換
    ''' </summary>
    ''' <param name="pstcImage">連携ファイルの情報</param>
    ''' <param name="pbytData">読込結果バイト配列形式 (MimeType + 画像バイナリ) ※Bye変換の必要はありません。</param>
    ''' <returns>True：成功　False：失敗</returns>
    ''' <remarks></remarks>
    Private Function MfnGetBinaryData(pstcImage As frmDllCommon.stcImage, _
                                      ByRef pbytData() As Byte) As Boolean

        ' Builds the record stored in the image table: a 60-byte name field in code page 932
        ' (Shift_JIS), padded with spaces (&H20), followed by the image bytes from ImageConverter.
        ' ReDim pbytData(60) makes 61 bytes, and the second ReDim extends that by the file length.
        ' A 1,000-byte image therefore gives 1,061 bytes: name in 0-59, image in 60-1059, and a
        ' zero byte at 1060.
        Dim blnDataRead As Boolean = False
        Dim bytLittleEndian() As Byte
        Dim bytFile() As Byte
        Dim cvFileBin As System.Drawing.ImageConverter = Nothing
        Dim cvImage As System.Drawing.Image = Nothing
        Dim i As Integer = 0

        Try

            bytLittleEndian = System.Text.Encoding.GetEncoding(932).GetBytes(pstcImage.strName)
            cvImage = System.Drawing.Image.FromFile(pstcImage.strFullFilePath)
            cvFileBin = New System.Drawing.ImageConverter
            bytFile = cvFileBin.ConvertTo(cvImage, GetType(System.Byte()))
            pbytData = Nothing
            ReDim pbytData(60)

            ReDim pbytData(pbytData.Length + bytFile.Length - 1)
            For i = 0 To pbytData.Length - 1
                pbytData(i) = 0
            Next
            For i = 0 To bytLittleEndian.Length - 1
                pbytData(i) = bytLittleEndian(i)
            Next
            For i = bytLittleEndian.Length To 59
                pbytData(i) = &H20
            Next
            For i = 0 To bytFile.Length - 1
                pbytData(i + 60) = bytFile(i)
            Next
            blnDataRead = True

            Return blnDataRead

        Catch ex As Exception
            Throw ex
        Finally
            bytFile = Nothing
            cvFileBin = Nothing
            ' Image.FromFile keeps the file open until the Image is disposed. Disposing it here
            ' lets msbImageFileDelete remove the file later.
            If cvImage IsNot Nothing Then cvImage.Dispose()
            cvImage = Nothing
            bytLittleEndian = Nothing
        End Try
    End Function

    Private Sub msbImageFileDelete()

        ' Deletes every file found in the image folder, whether this job downloaded it or not. The
        ' paths are first copied into an array that ReDim Preserve grows one element at a time. A
        ' file that cannot be deleted is reported on the console and skipped, so one locked file
        ' does not stop the rest.
        Dim strFiles() As String = Nothing
        Dim lngLoop As Long = 0
        Dim fs As System.IO.FileStream = Nothing
        Dim strFile As String

        Try
            ' ファイルのディレクトリが存在しなければ終了
            If Not System.IO.Directory.Exists(frmDllCommon.mstrImageSavePath) Then
                Exit Sub
            End If

            ' ファイルパスの取得
            For Each strFile In System.IO.Directory.GetFiles(frmDllCommon.mstrImageSavePath)
                ReDim Preserve strFiles(lngLoop)
                strFiles(lngLoop) = strFile
                lngLoop += 1
            Next

            ' ファイルパスを取得できたか？
            If lngLoop <= 0 Then
                Exit Sub
            End If

            'ファイルが存在する場合は削除
            For lngLoop = 0 To strFiles.Length - 1
                If strFiles(lngLoop).Trim <> "" Then
                    If IO.File.Exists(strFiles(lngLoop).Trim) Then
                        Try

                            IO.File.Delete(strFiles(lngLoop).Trim)

                        Catch e As Exception
                            Console.WriteLine("削除不可ファイル：" & lngLoop & " 件目" & strFiles(lngLoop))
                        End Try
                    End If
                End If
            Next


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Optimises the silk-image table after each silk job. A failure is only logged and never
    ''' changes the job's result.
    ''' </summary>
    Private Sub msbFukuGcCollect()
        Try
            ' 福画像テーブル最適化
            If clsDbCreate.gBriraRen.TableGarbageCollection(clsFUKU_IMG.gstrTNM_FukuImg) = False Then
                clsDbCreate.gGalnoLio.GsbErr("勝負服画像の最適化に失敗しました。")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Course-image counterpart of msbFukuGcCollect, also logging instead of failing.
    ''' </summary>
    Private Sub msbCourseGcCollect()
        Try
            ' コース画像テーブル最適化
            If clsDbCreate.gBriraRen.TableGarbageCollection(clsCOURSE_IMG.gstrTNM_CourseImg) = False Then
                clsDbCreate.gGalnoLio.GsbErr("コース画像の最適化に失敗しました。")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "JV-Link連携処理"

#Region "JV-Data取得処理"
    ''' <summary>
    ''' JV-link連携にてJV-dataをダウンロードする処理(Private Function)
    ''' </summary>
    ''' <param name="pbgwExec">gebgwExec 実行するダウンロード種別</param>
    ''' <returns>True:正常終了 False:エラー終了</returns>
    ''' <remarks></remarks>
    Private Function MfnGetJvData(pbgwExec As gebgwExec, ByRef PlngResult As Long) As Boolean

        '   変数定義
        Dim ePattern As frmDllCommon.gstcDataShubetuId
        ' Runs one read per data space of the chosen mode and merges their codes. The download
        ' info is seeded first, and a failure there gives 8. SetJvDataReadId returns the
        ' data-space string for counter 1, 2, 3 and so on, and an empty string once the list ends,
        ' which ends the loop. The time taken by each space, and the total, go to the log.
        Dim blnJvData As Boolean = False
        Dim dtStart As System.DateTime = Now
        Dim dtEnd As System.DateTime
        Dim eJvDataReadDiv As frmDllCommon.geJvDataReadDiv
        Dim eReadType As frmDllCommon.geReadType
        Dim lngTotalSec As Long = 0
        Dim strExecSec As String = ""
        Dim strElapsedSec As String = ""
        Dim intDataReadCnt As Integer = 0
        Dim strDataSpace As String = ""
        Dim lngReturn As Long = -1
        '   JV-Link連携
        Try
            ' ダウンロード情報の初期設定
            If MsbSetInitDownLoadInfo(pbgwExec) = False Then
                '初期ダウンロード情報の更新に失敗しました
                PlngResult = 8
                Return False
            End If

            '   実行パターンの設定
            If pbgwExec = gebgwExec.JvDataNormal Then
                strExecSec = "通常"
                eReadType = frmDllCommon.geReadType.ReadTypeNormal
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataNormal
            ElseIf pbgwExec = gebgwExec.JvDataThisWeek Then
                strExecSec = "今週"
                eReadType = frmDllCommon.geReadType.ReadTypeThisWeek
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataThisWeek
            ElseIf pbgwExec = gebgwExec.JvDataSetUp Then
                strExecSec = "セットアップ "
                eReadType = frmDllCommon.geReadType.ReadTypeSetUp
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataSetUp
            Else
                Return blnJvData
            End If

            '   データスペースがなくなるまでループ
            intDataReadCnt = 1

            Do While True
                'キャンセルボタン押下
                If BackgroundWorker1.CancellationPending = True Then
                    'キャンセルで終了
                    Return False
                End If

                '   次に取得するデータスぺースを取得
                ePattern.Init()
                strDataSpace = frmDllCommon.SetJvDataReadId(eJvDataReadDiv, intDataReadCnt, ePattern)
                If strDataSpace = String.Empty Then
                    Exit Do
                End If

                Call GsbSetTxtOut("データスペース回数：" & intDataReadCnt.ToString() & "回目" & vbCrLf)
                Call GsbSetTxtOut("データスペース：" & strDataSpace & vbCrLf)
                Call GsbSetTxtOut("JV-Data読み込み（" & strExecSec & "）" & vbCrLf)

                dtStart = Now
                Call GsbSetTxtOut("データ設定開始時間：" & dtStart & vbCrLf)

                If MfnJvDataReadBgw(eReadType, _
                                     ePattern, _
                                     PlngResult) Then
                    ' PlngResult is not reset between spaces. A failing read sets its own code. A
                    ' read that returns False on cancel keeps the previous space's code, and the
                    ' cancel check at the top of the next pass then returns False.
                    PlngResult = 0
                End If

                'データ取り込み終了時間
                dtEnd = Now
                strElapsedSec = ""
                strElapsedSec = strElapsedSec & DateDiff(DateInterval.Second, dtStart, dtEnd, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & "秒"
                lngTotalSec += DateDiff(DateInterval.Second, dtStart, dtEnd, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                Call GsbSetTxtOut("データ設定終了時間：" & dtEnd & vbCrLf)
                Call GsbSetTxtOut("経過時間：" & strElapsedSec & vbCrLf)
                Call GsbSetTxtOut("データスペース回数：" & intDataReadCnt & "回目の戻り値：" & PlngResult & vbCrLf)
                ' lngReturn starts at -1. Code 0 sets it to 0. Code 5 sets 5 unless 0 was already
                ' seen. Code 1 sets 1 unless 0 or 5 was seen. Any other code returns False at once
                ' with that code. For codes 5, 0, 5, lngReturn goes 5, 0, 0, and the job returns
                ' True. Codes 5, 5 end with False and PlngResult 5, which is shown as no data to
                ' import.
                Select Case PlngResult
                    Case 0
                        '正常終了
                        lngReturn = 0
                    Case 1
                        If lngReturn = 0 Or lngReturn = 5 Then
                            '前回値が正しくれば続行
                        Else
                            lngReturn = 1
                        End If
                    Case 5
                        '取り込むデータは存在しない
                        ' lngReturn=０ 以外
                        If Not lngReturn = 0 Then
                            lngReturn = 5
                        End If

                    Case Else
                        Return False
                End Select
                'データスペース回数UP
                intDataReadCnt += 1
            Loop
            ' The merged value replaces the last space's code, and only 0 gives True.
            PlngResult = lngReturn

            If PlngResult = 0 Then
                Return True
            End If

            Return blnJvData

        Catch ex As Exception
            Throw ex
        Finally

            '   JV-Data取得処理時間
            If lngTotalSec <> 0 Then
                Call GsbSetTxtOut("経過時間合計：" & lngTotalSec & "秒" & vbCrLf)
            End If
        End Try
    End Function

    ''' <summary>
    ''' ダウンロード情報の初期設定
    ''' </summary>
    ''' <param name="pbgwExec"></param>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Private Function MsbSetInitDownLoadInfo(pbgwExec As gebgwExec) As Boolean

        ' Makes sure the download-info table has a row for every data space of the mode before any
        ' reading starts. Each data-space id is converted with gfnConvDataShubetu4X0 and looked up
        ' by SetupMode and DataShubetu. Where no row exists, one is written with the initial date
        ' from gsbGetInitDate and no stamp or file name. Existing rows are left alone. Returns
        ' False for an unknown mode or a failed write.
        Dim blnRet As Boolean = False
        Dim intDataReadCnt As Integer = 0
        Dim eJvDataReadDiv As frmDllCommon.geJvDataReadDiv 'JvDataRead区分
        Dim eReadType As frmDllCommon.geReadType
        Dim bln As Boolean
        Dim stcDlInfo As clsDL_INFO.DL_INFO
        Dim strInitDate As String = ""
        Dim strDataShubetu As String = ""
        Dim stcDataShubetu As frmDllCommon.gstcDataShubetuId = Nothing
        Dim stcSelectInfos(1) As BriraRen.BriraRen.SelectInfo
        Dim strGetBuff As String = Space(854)

        '   JV-Link連携
        Try
            '   実行パターンの設定
            If pbgwExec = gebgwExec.JvDataNormal Then
                eReadType = frmDllCommon.geReadType.ReadTypeNormal
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataNormal
            ElseIf pbgwExec = gebgwExec.JvDataThisWeek Then
                eReadType = frmDllCommon.geReadType.ReadTypeThisWeek
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataThisWeek
            ElseIf pbgwExec = gebgwExec.JvDataSetUp Then
                eReadType = frmDllCommon.geReadType.ReadTypeSetUp
                eJvDataReadDiv = frmDllCommon.geJvDataReadDiv.JvDataSetUp
            Else
                Return blnRet
            End If

            '初回ダウンロードの場合は、個別に開始時間を変更
            Call frmDllCommon.gsbGetInitDate(eReadType, strInitDate)

            'データスペースがなくなるまでループ
            intDataReadCnt = 1
            Do While True
                stcDataShubetu.Init()
                strDataShubetu = frmDllCommon.SetJvDataReadId(eJvDataReadDiv, intDataReadCnt, stcDataShubetu)
                If strDataShubetu = String.Empty Then
                    Exit Do
                End If

                strDataShubetu = frmDllCommon.gfnConvDataShubetu4X0(strDataShubetu)

                ' 検索条件設定
                stcSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("SetupMode", CInt(eReadType))
                stcSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("DataShubetu", strDataShubetu)

                bln = clsDbCreate.gBriraRen.DataSelect(clsDL_INFO.gstrTNM_DlInfo, 0, stcSelectInfos,
                                                    strGetBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, 0)
                '   データが存在しない場合
                If Not bln Then
                    ' ダウンロード日時情報が存在しない場合
                    '   JvLinkDlInfoテーブルへの書込/更新処理
                    If frmDllCommon.gfnUpdateDlInfo(eReadType, _
                                                    strDataShubetu, _
                                                    strInitDate, _
                                                    "", _
                                                    "", _
                                                    False, _
                                                    False) = False Then

                        ' The BriraRen error code and message are logged before returning False,
                        ' which MfnGetJvData reports as 8.
                        Call GsbSetTxtOut("エラーコード：" & clsDbCreate.gBriraRen.ErrCode.ToString & vbCrLf)
                        Call GsbSetTxtOut("エラーメッセージ：" & clsDbCreate.gBriraRen.ErrMessage.ToString & vbCrLf)
                        '初期ダウンロード情報の更新に失敗しました
                        Return False
                    End If
                End If
                intDataReadCnt += 1
            Loop

            blnRet = True

        Catch ex As Exception
            Throw ex
        End Try

        Return blnRet

    End Function
#End Region

#Region "データ移行処理"
    ''' <summary>
    ''' 全テーブル最適化処理実行
    ''' </summary>
    Private Function mfnAllTableGcCollect() As Boolean

        ' Gets all table names, then runs TableGarbageCollection on each in turn, stopping at the
        ' first failure or cancel. The read bar is set up again with the table count, so 40 tables
        ' give a 40-step bar that advances one step per table. Finally fills the bar whenever the
        ' names were fetched.
        Dim lngLoop As Long = 0
        Dim strTable() As String = Nothing

        Try
            Call GsbSetDownLoadProgressTitle("テーブル名取得")
            Call GsbSetImportProgressTitle("最適化中")

            'プログレスの初期化
            Call GsbSetDownLoadProgressInit(100)
            'プログレスの初期化
            Call GsbSetImportProgressInit(100)

            ' テーブル一覧取得
            If clsDbCreate.gBriraRen.TableNameGet(strTable) = False Then
                clsDbCreate.gGalnoLio.GsbErr("全テーブル名の取得に失敗しました。")
                Return False
            End If
            Call GsbDownLoadProgress(100, 100)
            Call GsbSetImportProgressInit(strTable.Length)

            For lngLoop = 0 To strTable.Length - 1
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                ' データ状態をリセット
                If clsDbCreate.gBriraRen.TableGarbageCollection(strTable(lngLoop)) = False Then
                    clsDbCreate.gGalnoLio.GsbErr(strTable(lngLoop) + "テーブルの最適化に失敗しました。")
                    Return False
                End If
                Call GsbImportProgress(lngLoop + 1, strTable.Length)
                Call GsbSetImportCountText(lngLoop + 1, strTable.Length)

            Next
            Call GsbImportProgress(100, 100)
            If BackgroundWorker1.CancellationPending Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
            If strTable IsNot Nothing Then Call GsbImportProgress(strTable.Length, strTable.Length)

        End Try
    End Function

    ''' <summary>
    ''' データ移行処理実行
    ''' </summary>
    Private Function mfnTableDataTransfer() As Boolean

        ' Runs GfnJraVanTableTransfer_4X0 for steps 1 to 38 in order, stopping at the first False
        ' or at a cancel. The download bar gets maximum 37 while progress is reported out of 38.
        ' Below 100 the shown value equals the step, so steps 1 to 37 appear as themselves and
        ' step 38 is clamped to 37. The read bar gets maximum 0 and is not advanced.
        Dim lngLoop As Long = 0
        Dim strTable() As String = Nothing

        Try
            Call GsbSetDownLoadProgressTitle("テーブル")
            Call GsbSetImportProgressTitle("データ移行中")

            'プログレスの初期化
            Call GsbSetDownLoadProgressInit(37)
            'プログレスの初期化
            Call GsbSetImportProgressInit(0)

            For intLoop As Integer = 1 To 38
                'キャンセルボタン押下処理
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                Call GsbDownLoadProgress(intLoop, 38)
                Call GsbSetDownLoadCountText(intLoop, 38)

                If Not clsTbCreate.GfnJraVanTableTransfer_4X0(intLoop) Then
                    Return False
                End If

            Next

            If BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

#End Region

#End Region

End Class
