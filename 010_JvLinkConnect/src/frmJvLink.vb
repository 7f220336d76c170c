' Windows form that drives the JV-Link control AxJVLink1 to load JV-Data into the BriraRen
' database, refresh the silks (Fuku) and course image tables, and compact all tables. Each action
' button stores its operation in mbgwExec, locks the controls and starts BackgroundWorker1. DoWork
' dispatches to MfnGetJvData, MfnGetImage or mfnAllTableGcCollect and puts a numeric code in
' e.Result; RunWorkerCompleted turns that code into a message and unlocks the form. Worker-thread
' code reaches the controls only through the Gsb setters, which re-invoke themselves on the UI
' thread. Paths, the SID, error details, counters and the image hashtable are shared through
' frmDllCommon and clsDbCreate.
Imports System.IO
Imports System.Text

Public Class frmJvLink
    ''' <summary>
    ''' Only btnEnd_Click's close branch sets this to True. frmJvLink_FormClosing cancels any
    ''' UserClosing request while it is False, so the form closes through btnEnd when that button
    ''' shows its close caption.
    ''' </summary>
    Private mblnFormCloseFlg As Boolean = False
    ''' <summary>
    ''' Cancel flag kept apart from BackgroundWorker1.CancellationPending. btnEnd sets it;
    ''' MsbButtonEnabled, MsbButtonUnEnabled and the start of DoWork clear it; DoWork sets it again
    ''' when a cancel was pending. The UI-thread loops mfnJvDataChikusekiDownLoad and
    ''' mfnJvDataToDataBase poll it, and mfnJvDataToDataBaseBgw skips its index sort while it is
    ''' True.
    ''' </summary>
    Private mblnCancel As Boolean = False
    ''' <summary>
    ''' Operation chosen by the last action button. It must be set before RunWorkerAsync, because
    ''' DoWork and later RunWorkerCompleted pick their branch from it.
    ''' </summary>
    Private mbgwExec As gebgwExec
    Private mException As Exception = Nothing

#Region "デリゲートプロパティ"
    ''' <summary>
    ''' Delegate types that match the Gsb setters one for one. When a setter is called from the
    ''' worker thread, it wraps itself in a delegate of its own type and passes that to Me.Invoke,
    ''' so its body runs on the UI thread.
    ''' </summary>
    Public Delegate Sub GsbSetTxtOutDelegate(ByVal PstrValue As String)
    Private TxtOutDelegate As New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)

    Public Delegate Sub GsbSetDownLoadCountTextDelegate(ByVal PintValue As Integer, _
                                                        ByVal PintMaxValue As Integer)
    Private DownLoadCountTextDelegate As New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText)

    Public Delegate Sub GsbSetImportCountTextDelegate(ByVal PintValue As Integer, _
                                                        ByVal PintMaxValue As Integer)
    Private ImportCountTextDelegate As New GsbSetImportCountTextDelegate(AddressOf GsbSetImportCountText)

    Public Delegate Sub GsbSetDownLoadProgressTitleDelegate(ByVal PstrText As String)
    Private DownLoadProgressTitleDelegate As New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle)

    Public Delegate Sub GsbSetDownLoadProgressInitDelegate(ByVal PintMaxValue As Integer)
    Private DownLoadProgressInitDelegate As New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit)

    Public Delegate Sub GsbDownLoadProgressDelegate(ByVal PintValue As Integer, _
                                                    ByVal PintMaxValue As Integer)
    Private DownLoadProgressDelegate As New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress)

    Public Delegate Sub GsbSetImportProgressTitleDelegate(ByVal PstrText As String)
    Private ImportProgressTitleDelegate As New GsbSetImportProgressTitleDelegate(AddressOf GsbSetImportProgressTitle)

    Public Delegate Sub GsbSetImportProgressInitDelegate(ByVal PintMaxValue As Integer)
    Private ImportProgressInitDelegate As New GsbSetImportProgressInitDelegate(AddressOf GsbSetImportProgressInit)

    Public Delegate Sub GsbImportProgressDelegate(ByVal PintValue As Integer, _
                                                    ByVal PintMaxValue As Integer)
    Private ImportProgressDelegate As New GsbImportProgressDelegate(AddressOf GsbImportProgress)

    ''' <summary>
    ''' All four parameters are ByRef. This lets GsbJvLinkJvRead get JVRead's buffer, size, file
    ''' name and return code back from the UI thread through the argument array it passes to Invoke.
    ''' </summary>
    Public Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, _
                                                  ByRef PintBuffSize As Integer, _
                                                  ByRef PstrFileName As String, _
                                                  ByRef PintResult As Integer)
    Private JvLinkJvReadDelegate As New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)
#End Region

#Region "列挙体"
    ''' <summary>
    ''' Values stored in mbgwExec. DoWork sends the three JvData values to MfnGetJvData, FukuImg and
    ''' CourseImg to MfnGetImage, and GcCollect to mfnAllTableGcCollect. RunWorkerCompleted uses the
    ''' same grouping to choose its messages.
    ''' </summary>
    Public Enum gebgwExec
        JvDataNormal = 0         'ＪＶデータ読み込み（通常）
        JvDataThisWeek = 1         'ＪＶデータ読み込み（今週）
        JvDataSetUp = 2         'ＪＶデータ読み込み（セットアップ）
        FukuImg = 3         '勝負服更新
        CourseImg = 4         'コース画像更新
        GcCollect = 5         '最適化
    End Enum
#End Region


#Region "パブリックプロパティ"
    ''************************************************************************************************
    '' プロシージャ名 : パブリックプロパティ DbPath As String
    '' 機能　名　称 : Dbパス
    '' 機能　概　要 : DbOpen用のパス設定。
    ''************************************************************************************************
    Public Property DbPath() As String
        Get
            ' Backed by the shared frmDllCommon.mstrDbPath. Set it before the form loads, because
            ' Form1_Load passes this value to clsDbCreate.GsbSetDatabasePath, and MfnGetImage
            ' builds the image folders under it.
            Return frmDllCommon.mstrDbPath
        End Get
        Set(ByVal value As String)
            frmDllCommon.mstrDbPath = value
        End Set
    End Property

    ''************************************************************************************************
    '' プロシージャ名 : パブリックプロパティ JvLinkSID(WriteOnly) As String
    '' 機能　名　称 : JvLink用アプリケーションIDの設定
    '' 機能　概　要 : JvLink データ読込処理用のアプリケーションIDをセットする。
    ''************************************************************************************************
    Public WriteOnly Property JvLinkSID() As String
        Set(ByVal value As String)
            ' Stored in frmDllCommon for the JVInit call in gfnJvInit. If it is still blank when
            ' the form loads, Form1_Load fills in a default value. MfnJvDataReadBgw returns result
            ' 2 whenever it finds it blank.
            frmDllCommon.mstrJvLinkSid = value
        End Set
    End Property

    ''************************************************************************************************
    '' プロシージャ名 : パブリックプロパティ DownLoadExecuteResult(Readonly) As Boolean
    '' 機能　名　称 : データ読込実行フラグ
    '' 機能　概　要 : JvLink データ読込処理 の実行結果
    ''                 JV-Data読込が実行された場合：True
    ''                 JV-Data読込キャンセル、読込未実行ならFalseが返されます。
    ''************************************************************************************************
    Public ReadOnly Property DownLoadExecuteResult() As Boolean
        Get
            ' Cleared only in Form1_Load. It is set to True at the start of each DoWork run, for
            ' every operation type, before any result of that run is known.
            Return frmDllCommon.mblnDlExecuteFlg
        End Get
    End Property

    ''************************************************************************************************
    '' プロシージャ名 : パブリックプロパティ DbAmsErrCode(ReadOnly) As BriraRen.ERR_STATUS
    '' 機能　名　称 : エラーコード
    '' 機能　概　要 : AmsDbでエラーが発生した時のエラーコードが取得できます。
    ''************************************************************************************************
    Public ReadOnly Property DbAmsErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            ' Read-only pass-through to clsDbCreate's shared error state, so it shows whatever
            ' value clsDbCreate last stored.
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property
    Public ReadOnly Property DbAmsErrMessage() As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property

    ''************************************************************************************************
    '' プロシージャ名 : パブリックプロパティ DbName(ReadOnly) As String
    '' 機能　名　称 : データベース名
    '' 機能　概　要 : DBファイル名が取得できます。
    ''************************************************************************************************
    Public ReadOnly Property DbName() As String
        Get
            ' Database name, version, application name and system name are all forwarded read-only
            ' from clsDbCreate's shared fields.
            Return clsDbCreate.GsbBriraRenName
        End Get
    End Property
    Public ReadOnly Property DbVersion() As String
        Get
            Return clsDbCreate.GsbBriraRenVersion
        End Get
    End Property
    Public ReadOnly Property DbAplName() As String
        Get
            Return clsDbCreate.GsbAmsAplName
        End Get
    End Property
    Public ReadOnly Property DbSystemName() As String
        Get
            Return clsDbCreate.GstrSystemName
        End Get
    End Property
    Public ReadOnly Property JvLinkVersion() As String
        Get
            ' Read from the control itself. After Form1_FormClosed disposes AxJVLink1 and sets it
            ' to Nothing, reading this property throws a NullReferenceException.
            Return AxJVLink1.m_JVLinkVersion
        End Get
    End Property
#End Region

#Region "クラブイベント"
    ''************************************************************************************************
    '' プロシージャ名 : テーブル作成ボタンクリック
    '' 機能　概　要 : データベースファイルのテーブル構成を作り直します。
    ''                 初期データベース作成はこのボタンをクリックしてください。
    ''************************************************************************************************
    Private Sub btnTableCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableCreate.Click
        ' Runs on the UI thread rather than through BackgroundWorker1, so the form stays busy
        ' until the check finishes. It writes the start time, end time and elapsed seconds to
        ' txtOut.
        Dim dtmStart As DateTime = New DateTime()
        Dim dtmEnd As DateTime = New DateTime()
        Dim strRtn As String = ""
        Try
            Call mProgressMaxValueTextClear()

            dtmStart = Now
            txtOut.AppendText("データベース作成開始時間：" & dtmStart & vbCrLf)
            ' A False from GfnDatabaseCheck only shows a warning; the end time and elapsed time
            ' are still written afterwards.
            If clsDbCreate.GfnDatabaseCheck(frmDllCommon.mstrDbPath) = False Then
                clsJvCommon.gMessageExclamationShow("初期データベースの作成に失敗しました。", "警告")
            End If
            dtmEnd = Now
            txtOut.AppendText("データベース作成終了時間：" & dtmEnd & vbCrLf)
            strRtn = strRtn & DateDiff(DateInterval.Second, dtmStart, dtmEnd) & "秒"
            txtOut.AppendText("経過時間：" & strRtn & vbCrLf)

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : 競走馬マスタ取得
    '' 機能　名　称 : 競走馬マスタ取得
    '' 機能　概　要 : 競走馬マスタを取得します。
    ''                 このメニューでは ＪＶオープン の開始時刻を「2014年1月1日」と指定しております。
    ''
    '' 備　　考     : このメニューは 競走馬マスタを取得するデモコードです。
    '' 　1. この関数は \JvLinkSample\Doc\Sample\Sample_Read.mht(Sample_Read.htm)
    ''     を基に作成しております。下記の処理を行っています。
    ''     (1) データエリア "DIFF"、期間 2014年1月1日以降、オプション"1:通常データ"で"JVOpen"実行
    ''     (2) "JVRead"でファイルの終端まで読込
    ''     (3) 終端まで読込で終了で"JVClose"
    ''************************************************************************************************
    Private Sub btnHorseMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHorseMaster.Click
        ' Demo read that runs entirely on the UI thread and does not lock the other buttons,
        ' unlike the background operations. The sequence is JVInit, JVOpen of the DIFF space from
        ' a fixed start time with option 1, and then mReadData, which prints horse names from UM
        ' records.
        Dim ret As Integer
        Dim lngReadCount As Long
        Dim lngDLcount As Long
        Dim strReadFileName As String = ""
        Try
            Call mProgressMaxValueTextClear()

            'ＪＶ－Ｌｉｎｋを初期化します。
            Call gfnJvInit(False)

            'ＪＶ－Ｌｉｎｋに対してマスタデータの提供を要求する。
            '開始時刻に2014年1月1日を指定（通常データ）
            ret = AxJVLink1.JVOpen( _
                    "DIFF", _
                    "20140101000000", _
                    1, _
                    lngReadCount, _
                    lngDLcount, _
                    strReadFileName _
                )
            ' Any non-zero JVOpen result is shown as an error here and reading is skipped. That
            ' includes -1, which mfnJvDataChikusekiDownLoadBgw treats as "no data". The Finally
            ' below still calls JVClose.
            If ret <> 0 Then
                Call frmDllCommon.gJvErrorMessage(ret, "JVOprn", "JVOpenエラー")
                Exit Sub
            End If

            'データ取得（提供を要求したデータを１件読込みます。）を繰り返し(最終まで行います)
            Call mReadData()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)

        Finally
            'ＪＶ－Ｌｉｎｋをクローズする
            ret = AxJVLink1.JVClose()

        End Try
    End Sub

    ''' <summary>
    ''' Stops the JV-Link event watch and disposes the control once the form has closed. From then
    ''' on AxJVLink1 is Nothing, so any later call through it throws.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim ret As Integer = AxJVLink1.JVWatchEventClose()
            AxJVLink1.Dispose()
            AxJVLink1 = Nothing
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    Private Sub frmJvLink_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Only a UserClosing request can be cancelled here, and only while mblnFormCloseFlg is
            ' False. Other close reasons, such as Windows shutdown or Application.Exit, pass
            ' through unchanged.
            If (e.CloseReason = System.Windows.Forms.CloseReason.UserClosing) AndAlso (mblnFormCloseFlg = False) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The shared DB path goes to clsDbCreate first, then this instance is
    ''' registered in frmDllCommon.JvLinkDll, then the SID default and the run flags are reset, and
    ''' finally the count labels are cleared.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'データベースパスの設定
            Call clsDbCreate.GsbSetDatabasePath(frmDllCommon.mstrDbPath)
            frmDllCommon.JvLinkDll = Me

            ' A blank or whitespace-only SID (never set, or set blank through JvLinkSID before
            ' load) is replaced with a default before any JV-Link call this form makes.
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                'frmJvLinkの共通メンバにSIDを設定する。
                frmDllCommon.mstrJvLinkSid = "YOUR_JVLINK_SID"
            End If
            mblnCancel = False
            frmDllCommon.mblnDlExecuteFlg = False

            'データベース件数と進捗バーのリセット
            Call mProgressMaxValueTextClear()

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
            Me.Close()
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : 閉じる・キャンセルボタンクリック
    '' 機能　名　称 : フォームクローズ
    '' 機能　概　要 : フォームを閉じるか処理のキャンセルを指示します。
    ''　　　　　　　　「閉じる」：閉じる指示です。FormCloseを実行します。
    ''　　　　　　　　「キャンセル」：バックグラウンド処理中はキャンセル指示となります。
    ''************************************************************************************************
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Try
            ' btnEnd acts as both close and cancel. MsbButtonEnabled switches its caption to
            ' cancel while a worker runs and MsbButtonUnEnabled restores it, so the caption alone
            ' decides which branch runs.
            mblnFormCloseFlg = False

            If btnEnd.Text = "閉じる" Then
                mblnFormCloseFlg = True
                Me.Close()
            Else
                ' Cancel sets two flags. mblnCancel is read by the UI-thread loops and the
                ' index-sort check. The worker's pending-cancel flag is polled by the Bgw loops,
                ' which return False at their next check, after which DoWork marks the run as
                ' cancelled.
                mblnCancel = True
                BackgroundWorker1.CancelAsync()
            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    Private Sub btnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvInit.Click
        Try
            'データベース件数と進捗バーのリセット
            Call mProgressMaxValueTextClear()

            ' This button is disabled while a background run is active, so the call only happens
            ' while the worker is idle. The return code is kept in lngRtn and not inspected
            ' further.
            Dim lngRtn As Integer = AxJVLink1.JVSetUIProperties()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : ＪＶ－Ｄａｔａ読込通常クリック
    '' 機能　名　称 : ＪＶ－Ｄａｔａ読込通常
    '' 機能　概　要 : ＪＶ－Linkから通常データ読込処理を起動します。
    '' 備　　考     : JV-Data読込（通常）中は他のメニューの実行ができません。
    ''************************************************************************************************
    Private Sub btnJvDataNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvDataNormal.Click
        ' Same pattern as the other action buttons: reset the count labels, ask for confirmation,
        ' store the operation, lock the controls, then start the worker. Answering No returns
        ' before anything is locked, so the form stays usable.
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（通常）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Must come before RunWorkerAsync. DoWork reads mbgwExec on the worker thread and maps
            ' this value to MfnGetJvData with ReadTypeNormal.
            mbgwExec = gebgwExec.JvDataNormal

            ' Locking every action button before RunWorkerAsync keeps a second click from starting
            ' the worker while it is busy. BackgroundWorker rejects that with an
            ' InvalidOperationException.
            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : ＪＶ－Ｄａｔａ読込今週クリック
    '' 機能　名　称 : ＪＶ－Ｄａｔａ読込今週
    '' 機能　概　要 : ＪＶ－Linkから今週データ読込処理を起動します。
    '' 備　　考     : JV-Data読込（今週）中は他のメニューの実行ができません。
    ''************************************************************************************************
    Private Sub btnJvDataThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvDataThisWeek.Click
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（今週）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' MfnGetJvData maps this value to ReadTypeThisWeek, which switches on a different set
            ' of data kinds than the normal and setup reads.
            mbgwExec = gebgwExec.JvDataThisWeek

            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : ＪＶ－Ｄａｔａ読込セットアップクリック
    '' 機能　名　称 : ＪＶ－Ｄａｔａ読込セットアップ
    '' 機能　概　要 : ＪＶ－Linkからセットアップデータの読込み処理を起動します。
    '' 備　　考     : JV-Data読込（セットアップ）中は他のメニューの実行ができません。
    ''************************************************************************************************
    Private Sub btnJvDataSetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvDataSetUp.Click
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（セットアップ）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Setup reads take the same MfnGetJvData path with ReadTypeSetUp. That changes the
            ' JVOpen option and turns on the resume-by-file-name skipping in
            ' mfnJvDataToDataBaseBgw.
            mbgwExec = gebgwExec.JvDataSetUp

            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : 勝負服画像更新クリック
    '' 機能　名　称 : 勝負服画像更新
    '' 機能　概　要 : ＪＶ－Linkから勝負服画像の更新処理を起動します。
    ''************************************************************************************************
    Private Sub btnJvGameFuku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvGameFuku.Click
        Dim lngCnt As Long = 0
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage("勝負服画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' MfnGetImage saves the downloaded files under a FukuImg subfolder of the DB path and
            ' then loads them into the image table.
            mbgwExec = gebgwExec.FukuImg

            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
    Private Sub btnJvCourse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJvCourse.Click
        Dim lngCnt As Long = 0
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()
            If clsJvCommon.gfnYesNoMessage("コース画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Course images follow the same MfnGetImage path, but with a CourseImg subfolder, .gif
            ' files and JVCourseFile2.
            mbgwExec = gebgwExec.CourseImg

            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    Private Sub btnGcCollect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGcCollect.Click
        Try
            '進捗バーと件数ラベルのリセット
            Call mProgressMaxValueTextClear()
            If clsJvCommon.gfnYesNoMessage("最適化を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Runs mfnAllTableGcCollect on the worker thread. DoWork reduces its outcome to 0 or
            ' 1, or 999 if it throws.
            mbgwExec = gebgwExec.GcCollect

            Call MsbButtonEnabled()
            'バックグラウンドワーカーの処理を開始する
            Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
#End Region

#Region "JVイベント"
    ''************************************************************************************************
    '' プロシージャ名 : 払戻情報（JVEvtPay)
    '' 機能　名　称 : 払戻情報（JVEvtPay)
    '' 機能　概　要 : JVWatchEventにて払戻があった場合に該当データの発生を通知します。
    '' 備　　考     : 対象は、速報レース情報(0B12)のみです。
    ''               ダイアログはすべての処理が一時停止になります。
    ''************************************************************************************************
    Private Sub AxJVLink1_JVEvtPay(ByVal sender As System.Object, _
                                   ByVal e As AxJVDTLabLib._IJVLinkEvents_JVEvtPayEvent) _
                                Handles AxJVLink1.JVEvtPay
        ' Raised by the event watch that gfnJvInit starts when passed True and that
        ' Form1_FormClosed stops. The handler waits on the message box before it opens the
        ' realtime data for the key carried by the event.
        Dim ret As Integer
        Try
            'ダイアログはすべての処理が一時停止になります。
            MsgBox("払戻速報：" & e.bstr, MsgBoxStyle.OkOnly, Me.Text)

            '対象は、速報レース情報(0B12)のみです。
            'e.bstr(パラメータ)には速報レース情報と同様の14 バイトのkey が通知されます。
            'ＪＶ－Ｌｉｎｋに対して速報レース情報データの提供を要求し、通知されたkeyを指定する。
            ret = AxJVLink1.JVRTOpen( _
                        "0B12", _
                        e.bstr _
                    )
            ' A failed JVRTOpen is only logged to txtOut, not shown in a dialog. The opened data
            ' is not read here either: only a marker line is written, and the Finally calls
            ' JVClose on each exit from the handler.
            If ret <> 0 Then
                Call GsbSetTxtOut("JVRTOpenエラー：" & ret & vbCrLf)
                Exit Sub
            End If
            Call GsbSetTxtOut("【速報レース情報(払戻速報) dataspace=0B12 Key=" & e.bstr & "】" & vbCrLf)
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            'ＪＶ－Ｌｉｎｋをクローズする
            ret = AxJVLink1.JVClose()
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : 天候馬場状態（JVEvtWeather)
    '' 機能　名　称 : 天候馬場状態情報（JVEvtWeather)
    '' 機能　概　要 : JVWatchEventにて天候馬場状態の変更があった場合に該当データの発生を通知します。
    '' 備　　考     : 対象は、天候馬場状態(0B16)のみです。
    ''               ダイアログはすべての処理が一時停止になります。
    ''************************************************************************************************
    Private Sub AxJVLink1_JVEvtWeather(ByVal sender As System.Object, _
                                       ByVal e As AxJVDTLabLib._IJVLinkEvents_JVEvtWeatherEvent) _
                                    Handles AxJVLink1.JVEvtWeather
        ' Same flow as the payout handler, using the 0B16 data space and the key delivered with
        ' this event.
        Dim ret As Integer
        Try
            'ダイアログはすべての処理が一時停止になります。
            MsgBox("天候馬場：" & e.bstr, MsgBoxStyle.OkOnly, Me.Text)

            '対象は、天候馬場状態(0B16)のみです。
            ret = AxJVLink1.JVRTOpen( _
                        "0B16", _
                        e.bstr _
                    )
            ' As in the payout handler, a failed open is only logged, and the Finally still calls
            ' JVClose.
            If ret <> 0 Then
                Call GsbSetTxtOut("JVRTOpenエラー：" & ret & vbCrLf)
                Exit Sub
            End If
            Call GsbSetTxtOut("【天候馬場 dataspace=0B16 Key=" & e.bstr & "】" & vbCrLf)

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            'ＪＶ－Ｌｉｎｋをクローズする
            ret = AxJVLink1.JVClose()
        End Try
    End Sub
#End Region


#Region "プライベートメソッド"

    ''************************************************************************************************
    '' プロシージャ名 : JVRead繰り返し
    '' 機能　概　要 : JVReadによるファイル読み込み処理を繰り返します。
    '' <remarks>
    '' 　1. この関数は \JvLinkSample\Doc\Sample\Sample_Read.mht(Sample_Read.htm)
    ''     を基に作成しております。下記の処理を行っています。
    ''     (1) データエリア に指定されたデータファイルから１データずつ読込
    ''     (2) 終端まで読込で終了で"JVClose"
    '' </remarks>
    ''************************************************************************************************
    Private Sub mReadData()
        ' The buffer starts as 15000 NUL characters, and BUFFSIZE is passed as the size JVRead may
        ' fill. Only records whose first two characters are UM are parsed; every other record kind
        ' is read and dropped.
        Dim BUFFSIZE As Integer = 15000
        Dim ret As Integer
        Dim lngFileSize As Long
        Dim strBuff As String = New String(Chr(0), BUFFSIZE)
        Dim strReadFileName As String = ""
        ' A single structure is reused for every UM record in the loop.
        Dim stcTokuRace As New JVLink_Stluct.JV_UM_UMA()

        Try
            'ＪＶ－Ｌｉｎｋからデータを読み込み、内容を表示する処理を繰り返します。
            Do While (True)
                'JVRead の戻り値が「-1」（ファイルの切れ目）の場合は読込を続行します。
                ret = AxJVLink1.JVRead(strBuff, BUFFSIZE, strReadFileName)
                ' Case Is > 0 is tested first, so -1 and 0 reach their own cases. Case Else is
                ' reached only by values below -1, which show an error and end the loop.
                Select Case ret
                    Case Is > 0
                        '取得データが「馬基本情報」なら(コードは 別冊Ｂ レコード仕様書 参照)
                        If strBuff.Substring(0, 2) = "UM" Then

                            '馬基本情報の初期化 
                            '残っているデータに上書きされると内容の交じり合いが発生します。
                            stcTokuRace.Initialize()

                            stcTokuRace.SetData(strBuff)

                            '必要項目を処理にあわせ出力してください
                            txtOut.AppendText(stcTokuRace.Bamei & vbCrLf)
                        End If

                    Case -1
                        'ファイル切れ目時は、読込を継続する。

                    Case 0
                        'JVRead の戻り値が「0」の場合、全てのファイルを読込んでいます。
                        Exit Do
                    Case Else
                        'JVRead の戻り値が「負の数」の場合、エラーです。
                        txtOut.AppendText("JVReadエラー：" & ret & vbCrLf)
                        Call frmDllCommon.gJvErrorMessage(ret, "JVRead", "JVReadエラー")
                        Exit Do
                End Select
                lngFileSize += 1
            Loop
            'ＪＶ－Ｌｉｎｋをクローズする（JVRead関数を読込終端まで呼んだあと必ずJVCloseしてください）
            ret = AxJVLink1.JVClose()
        Catch ex As Exception
            ' Errors go back to btnHorseMaster_Click, whose Catch shows them and whose Finally
            ' calls JVClose once more.
            Throw ex
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : データ設定
    '' 機能　名　称 : データ設定
    '' 機能　概　要 : DBへのデータ設定処理を行います。
    ''************************************************************************************************
    Private Function MfnJvDataReadBgw(ByVal pintReadType As frmDllCommon.geReadType, _
                                      ByVal peDataShubetu As frmDllCommon.gstcDataShubetuId, _
                                      ByRef PlngResult As Long) As Boolean


        ' Runs one full JV-Data cycle on the worker thread: check SID and data space, JVInit,
        ' JVOpen plus the download wait, import into the database, then record the download
        ' position in Finally. PlngResult reports the outcome to DoWork: 2 blank SID, 3 no data
        ' space, -1 JV-Link error, -2 write error, 4 download failed, 5 nothing to import, 6
        ' import failed, 7 download-info update failed. A True return leaves the code for
        ' MfnGetJvData to set.
        Dim strDataSpace As String = ""
        Dim blnJvCloseFlg As Boolean = False
        Dim strFromDate As String = ""
        Dim strLastFileStamp As String = ""
        Dim strOldFilename As String = ""
        Dim blnDlWriteFlg As Boolean = False
        Dim blnSetupCancelFlg As Boolean = False

        Dim blnFuncExecFlg As Boolean = True
        Dim intRecordCount As Integer
        Dim intDownLoadCnt As Integer

        Try
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                PlngResult = 2
                Return False

            End If

            'データスペースを取得する
            strDataSpace = frmDllCommon.gfnGetDataSpaceString(peDataShubetu)
            ' gfnGetDataSpaceString builds the JVOpen data-space string from the ReadOn flags in
            ' peDataShubetu. A blank result gives code 3 before JV-Link is touched.
            If strDataSpace.Trim = "" Then
                PlngResult = 3
                Return False
            End If

            'JVLinkの初期化
            If gfnJvInit(False) = False Then
                ' JVInit failed. gfnJvInit has already stored the code, method and title in
                ' mstcJvErrInfo, which RunWorkerCompleted shows for result -1. blnJvCloseFlg is
                ' still False, so Finally makes no JVClose call.
                PlngResult = -1
                Return False
            End If

            ' Each Return after the JVOpen step sets blnJvCloseFlg first, so Finally closes
            ' JV-Link. An exception thrown from inside the download step leaves the flag False.
            blnJvCloseFlg = False

            '****************************************************
            '* JVOpen呼出し
            '****************************************************
            If Not mfnJvDataChikusekiDownLoadBgw(pintReadType, _
                                strDataSpace, _
                                strFromDate, _
                                intRecordCount, _
                                intDownLoadCnt, _
                                strLastFileStamp, _
                                strOldFilename, _
                                PlngResult) Then

                'クローズフラグON
                blnJvCloseFlg = True

                ' The download stopped on a cancel request. The locals that Finally passes to
                ' gfnUpdateDlInfo are aligned: setup copies the start date into the stamp, and
                ' other types copy the stamp into the start date. Finally only writes them if
                ' blnDlWriteFlg is True, and it is still False at this point.
                If Me.BackgroundWorker1.CancellationPending Then
                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        strLastFileStamp = strFromDate
                    Else
                        strFromDate = strLastFileStamp
                    End If
                    Return False
                Else
                    ' Negative codes from the download step, such as -1 with mstcJvErrInfo filled
                    ' in, are kept, so RunWorkerCompleted can show the specific JV-Link error.
                    ' Only a non-negative result becomes the generic 4.
                    If PlngResult >= 0 Then PlngResult = 4
                    Return False
                End If

            End If

            ' No files to read, none to download, and no previous file name for this data space
            ' means there is nothing to do. Example: both counts come back 0 and
            ' gsbGetLastDateDlInfo found no old file name, so PlngResult becomes 5 and Finally
            ' closes JV-Link. If an old file name is recorded, the import still runs even with
            ' zero counts.
            If intRecordCount = 0 AndAlso intDownLoadCnt = 0 _
                    AndAlso strOldFilename.Trim = "" Then
                'DL対象がなし
                blnJvCloseFlg = True
                If PlngResult >= 0 Then PlngResult = 5
                Return False
            End If

            blnJvCloseFlg = True


            '****************************************************
            '* ＪＶ－DataをＤＢに登録  
            '****************************************************
            If Not mfnJvDataToDataBaseBgw(pintReadType, _
                                      strDataSpace, _
                                      strFromDate, _
                                      intRecordCount, _
                                      strLastFileStamp, _
                                      strOldFilename, _
                                      PlngResult, _
                                      blnSetupCancelFlg, _
                                      blnDlWriteFlg) _
                                      Then

                ' The import stopped on a cancel request, and blnDlWriteFlg may already be True.
                ' For setup, the stamp handed back by the import is replaced with the start date;
                ' for other types, the start date takes that stamp. The handed-back file name is
                ' kept for Finally's write.
                If Me.BackgroundWorker1.CancellationPending Then
                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        strLastFileStamp = strFromDate
                    Else
                        strFromDate = strLastFileStamp
                    End If
                    Return False

                Else
                    ' As in the download step, a -1 or -2 already set by the import is kept for
                    ' RunWorkerCompleted; any other failure becomes 6.
                    If PlngResult >= 0 Then PlngResult = 6

                    Return False
                End If

            End If


            '****************************************************
            '* ＤＬ情報更新処理 
            '****************************************************
            strFromDate = strLastFileStamp
            ' After a full import the last file stamp becomes the start date for the next run. The
            ' stamp and old file name are blanked, so Finally's gfnUpdateDlInfo call records that
            ' start date with an empty stamp and file name.
            strLastFileStamp = ""
            strOldFilename = ""

            Return True

        Catch ex As Exception

            Throw ex

        Finally

            ' Finally runs after every Return above, including the early ones. So JVClose happens
            ' once whenever blnJvCloseFlg was set, and the download-info write can run after a
            ' failure or a cancel as well as after success.
            If blnJvCloseFlg = True Then
                AxJVLink1.JVClose()
            End If

            'ＤＬ実績書込みマスタ更新処理
            'DBデータの更新がなかったときは行わない
            If pintReadType < 4 And blnDlWriteFlg = True Then
                ' Only read types below 4 write here, and only after the import has set
                ' blnDlWriteFlg. Because of that, strDataSpace has passed the blank check, but it
                ' must also be at least four characters long for Substring(0, 4). A False result
                ' turns a non-negative PlngResult into 7.
                If frmDllCommon.gfnUpdateDlInfo(pintReadType, strDataSpace.Substring(0, 4), strFromDate _
                            , strLastFileStamp, strOldFilename _
                            , blnSetupCancelFlg, False) = False Then

                    If PlngResult >= 0 Then PlngResult = 7

                End If
            End If

        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : JV-Data初期処理
    '' 機能　名　称 : JV-Data初期処理
    '' 機能　概　要 : JVLinkの初期化を行います。
    ''                         1.JVLink初期化処理を行う（JVInit）
    ''                         2.JVLinkのWatchEventを起動する
    '' <param name="pblnReceive">In :Boolean Trueの場合はJVWatchEventを起動する</param>
    ''************************************************************************************************
    Public Function gfnJvInit(ByVal pblnReceive As Boolean) As Boolean
        ' Initializes JV-Link with the shared SID. When pblnReceive is True, it also starts the
        ' event watch that raises JVEvtPay and JVEvtWeather. Failures show no dialog: the code,
        ' method name and title go into frmDllCommon.mstcJvErrInfo and a line goes to txtOut
        ' through GsbSetTxtOut, leaving the caller to report the False return.
        Dim ret As Integer

        Try
            ' JV-Link 初期化
            ret = AxJVLink1.JVInit(frmDllCommon.mstrJvLinkSid)
            If ret <> 0 Then
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = ret
                    .strMethodName = "JVInit"
                    .strTitle = "JVInitエラー"

                End With

                GsbSetTxtOut("JVInitエラー：" & ret & vbCrLf)

                Return False
            End If

            ' The watch starts only after JVInit has succeeded. If the watch fails, JV-Link stays
            ' initialized and the function returns False, with mstcJvErrInfo naming JVWatchEvent.
            If pblnReceive = True Then
                'JVInit 関数コールの後で JV-Link WatchEvent を起動
                ret = AxJVLink1.JVWatchEvent()
                If ret <> 0 Then
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = ret
                        .strMethodName = "JVWatchEvent"
                        .strTitle = "JVWatchEventエラー"

                    End With
                    GsbSetTxtOut("JVWatchEventエラー：" & ret & vbCrLf)

                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''************************************************************************************************
    '' プロシージャ名 : JV-Data蓄積データダウンロード
    '' 機能　概　要 : JV-Linkへダウンロードリクエストを行い、結果においても処理を行います。
    '' <param name="pintReadType">処理区分　[通常・今週・セットアップ]</param>
    '' <param name="PstrDataSpace">JV-Link用のDataSpace区分</param>
    '' <param name="pstrFromDate">処理開始時刻</param>
    '' <param name="PintRecordCount">読込ファイル数</param>
    '' <param name="pintDownLoadCnt">ダウンロードするファイル数</param>
    '' <param name="PstrLastFileStamp">最新ファイルのタイムスタンプ</param>
    '' <param name="pstrOldFileName">前回処理した時のファイル名</param>
    ''************************************************************************************************
    Private Function mfnJvDataChikusekiDownLoad(ByVal pintReadType As frmDllCommon.geReadType, _
                                                ByVal PstrDataSpace As String, _
                                                ByRef PstrFromDate As String, _
                                                ByRef PintRecordCount As Integer, _
                                                ByRef PintDownLoadCnt As Integer, _
                                                ByRef PstrLastFileStamp As String, _
                                                ByRef PstrOldFileName As String _
                                                ) As Boolean
        ' UI-thread variant of mfnJvDataChikusekiDownLoadBgw. It sets prgDownload directly, polls
        ' mblnCancel rather than CancellationPending, and shows JV-Link errors in a dialog at
        ' once. Unlike the worker version, it writes the ByRef outputs only when JVOpen returns 0
        ' or more, so on -1 they keep the caller's values. Neither variant calls JVClose.
        Dim dtmStartTime As DateTime = Now

        Dim strFromDate As String = ""
        Dim lngReadCount As Integer = 0
        Dim lngFileSize As Integer = 0
        Dim strLastFileStamp As String = ""
        Dim strJvLinkStatus As Integer = 0
        Dim intOption As Integer = 0

        Dim strOldFilename As String = ""

        Try
            '開始日 作成
            Call frmDllCommon.gsbGetInitDate(pintReadType, strFromDate)

            '前回処理時のOldFileName取得
            Call frmDllCommon.gsbGetLastDateDlInfo(pintReadType, PstrDataSpace, strFromDate, strOldFilename)


            ' JVOpen option by read type: normal 1, this week 2, setup 3. A read type outside
            ' these three leaves the option at 0.
            Select Case pintReadType
                Case frmDllCommon.geReadType.ReadTypeNormal
                    intOption = 1
                Case frmDllCommon.geReadType.ReadTypeThisWeek
                    intOption = 2
                Case frmDllCommon.geReadType.ReadTypeSetUp
                    intOption = 3
            End Select

            'JVOpen呼び出し　データスペース名、開始時刻、オプションを指定して実行
            strJvLinkStatus = AxJVLink1.JVOpen(PstrDataSpace, _
                                               strFromDate, _
                                               intOption, _
                                               lngReadCount, _
                                               lngFileSize, _
                                               strLastFileStamp _
                                                )

            ' Status below -1 is an error reported through gJvErrorMessage. Exactly -1 returns
            ' True at once, with no outputs written and no bar changes.
            If strJvLinkStatus < -1 Then
                '-1未満はエラー処理
                Call frmDllCommon.gJvErrorMessage(strJvLinkStatus, _
                                                  "JVOpen", _
                                                  "JVOpenエラー")
                Return False

            ElseIf strJvLinkStatus = -1 Then
                '-1が戻った場合は読み込み期間にデータなしを意味しています。
                '読み込みを行うことなく終了します。
                Return True

            End If

            '件数取得値をセットする
            '日付
            PstrFromDate = strFromDate
            '件数
            PintRecordCount = lngReadCount
            'ダウンロード対象件数
            PintDownLoadCnt = lngFileSize
            '次回はここにセットした値より後にタイムスタンプが作成された
            '分のデータが提供されます。
            PstrLastFileStamp = strLastFileStamp

            PstrOldFileName = strOldFilename


            '進捗バーの設定
            prgDownload.Minimum = 0
            ' With no files to download, the polling loop is skipped and the bar goes straight to
            ' the full 0 to 100 display below.
            If lngFileSize > 0 Then
                prgDownload.Value = 0

                prgDownload.Maximum = lngFileSize

                prgDownload.Refresh()


                ' strJvLinkStatus starts as JVOpen's return (0 or more here) and is then replaced
                ' by JVStatus, the count of files already downloaded. The loop polls every 120 ms
                ' until that count reaches lngFileSize. Example: 30 files and JVStatus returning
                ' 12 put the bar at 12 of 30.
                Do While strJvLinkStatus < lngFileSize
                    If mblnCancel = True Then
                        Return False
                    End If

                    'ダウンロード済のファイル数を返します
                    strJvLinkStatus = AxJVLink1.JVStatus()
                    If strJvLinkStatus < 0 Then
                        'マイナスはエラー
                        Call frmDllCommon.gJvErrorMessage(strJvLinkStatus, _
                                                          "JVStatus", _
                                                          "JVStatusエラー")
                        Return False
                    End If

                    ' Clamps the value so a status above Maximum cannot make the ProgressBar throw
                    ' ArgumentOutOfRangeException.
                    If prgDownload.Maximum >= strJvLinkStatus Then
                        prgDownload.Value = strJvLinkStatus
                    Else
                        prgDownload.Value = prgDownload.Maximum
                    End If

                    prgDownload.Refresh()
                    System.Threading.Thread.Sleep(120)

                Loop
                'ダウンロード完了
                If strJvLinkStatus >= 0 Then
                    prgDownload.Value = prgDownload.Maximum
                    prgDownload.Refresh()
                End If
            End If
            'ダウンロード完了時の表示処理
            prgDownload.Minimum = 0
            ' Whatever the file count, the bar ends on a 0 to 100 scale at 100.
            prgDownload.Maximum = 100
            prgDownload.Value = prgDownload.Maximum
            prgDownload.Refresh()

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Private Function mfnJvDataChikusekiDownLoadBgw(ByVal pintReadType As frmDllCommon.geReadType, _
                                                    ByVal PstrDataSpace As String, _
                                                    ByRef PstrFromDate As String, _
                                                    ByRef PintRecordCount As Integer, _
                                                    ByRef PintDownLoadCnt As Integer, _
                                                    ByRef PstrLastFileStamp As String, _
                                                    ByRef PstrOldFileName As String, _
                                                    ByRef PlngResult As Long _
                                                    ) As Boolean
        ' Worker-thread version used by MfnJvDataReadBgw. JVOpen's outputs are copied into the
        ' ByRef parameters before the status is checked, so counts and the last file stamp come
        ' back even on an error or -1. Errors are stored in mstcJvErrInfo with PlngResult = -1
        ' instead of being shown, and every bar update goes through the invoking Gsb setters.
        Dim dtmStartTime As DateTime = Now

        Dim strFromDate As String = ""
        Dim lngReadCount As Integer = 0
        Dim lngFileSize As Integer = 0
        Dim strLastFileStamp As String = ""
        Dim strJvLinkStatus As Integer = 0
        Dim intOption As Integer = 0

        Dim strOldFilename As String = ""

        Try
            '開始日 作成
            Call frmDllCommon.gsbGetInitDate(pintReadType, strFromDate)

            '前回処理時のOldFileName取得
            Call frmDllCommon.gsbGetLastDateDlInfo(pintReadType, PstrDataSpace.Substring(0, 4), strFromDate, strOldFilename)

            ' The download-info lookup above is keyed by only the first four characters of the
            ' data space. This is the same key gfnUpdateDlInfo gets from MfnJvDataReadBgw and
            ' mfnJvDataToDataBaseBgw. The option mapping matches the UI-thread variant.
            Select Case pintReadType
                Case frmDllCommon.geReadType.ReadTypeNormal
                    intOption = 1
                Case frmDllCommon.geReadType.ReadTypeThisWeek
                    intOption = 2
                Case frmDllCommon.geReadType.ReadTypeSetUp
                    intOption = 3
            End Select

            'JVOpen呼び出し　データスペース名、開始時刻、オプションを指定して実行
            strJvLinkStatus = AxJVLink1.JVOpen(PstrDataSpace, _
                                               strFromDate, _
                                               intOption, _
                                               lngReadCount, _
                                               lngFileSize, _
                                               strLastFileStamp _
                                                )
            '件数取得値をセットする
            '日付
            PstrFromDate = strFromDate
            '件数
            PintRecordCount = lngReadCount
            'ダウンロード対象件数
            PintDownLoadCnt = lngFileSize
            '次回はここにセットした値より後にタイムスタンプが作成された
            '分のデータが提供されます。
            PstrLastFileStamp = strLastFileStamp

            PstrOldFileName = strOldFilename

            If strJvLinkStatus < -1 Then
                '-1未満はエラー処理
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = strJvLinkStatus
                    .strMethodName = "JVOpen"
                    .strTitle = "JVOpenエラー"
                End With
                PlngResult = -1

                Return False

            ElseIf strJvLinkStatus = -1 Then
                '-1が戻った場合は読み込み期間にデータなしを意味しています。
                '読み込みを行うことなく終了します。
                Return True
            End If

            '進捗バーの設定
            GsbSetDownLoadProgressInit(If(lngFileSize > 0 AndAlso lngFileSize < 100, lngFileSize, 100))

            'データダウンロード
            If lngFileSize > 0 Then
                ' Bar scale: up to 99 files the Maximum is the file count, otherwise it is 100 and
                ' GsbDownLoadProgress converts to percent. Example: 40 files with 10 done gives
                ' Maximum 40 and value 10; 250 files with 50 done gives Maximum 100 and value 20.
                ' A pending cancel returns False with PlngResult untouched, so the caller can tell
                ' a cancel from a failure.
                Do While strJvLinkStatus < lngFileSize
                    If Me.BackgroundWorker1.CancellationPending Then
                        Return False
                    End If

                    'ダウンロード済のファイル数を返します
                    strJvLinkStatus = AxJVLink1.JVStatus()
                    If strJvLinkStatus < 0 Then
                        'マイナスはエラー
                        With frmDllCommon.mstcJvErrInfo
                            .lngReutrnCode = strJvLinkStatus
                            .strMethodName = "JVStatus"
                            .strTitle = "JVStatusエラー"

                        End With
                        PlngResult = -1
                        Return False
                    End If

                    Call GsbDownLoadProgress(strJvLinkStatus, lngFileSize)
                    '件数表示用ステータスバー表示処理
                    Call GsbSetDownLoadCountText(strJvLinkStatus, lngFileSize)

                    System.Threading.Thread.Sleep(120)

                Loop
                'ダウンロード完了
                If strJvLinkStatus >= 0 Then
                    ' The completed state is shown as lngFileSize of lngFileSize, whatever value
                    ' JVStatus last returned.
                    Call GsbDownLoadProgress(lngFileSize, lngFileSize)

                    '件数表示用ステータスバー表示処理
                    Call GsbSetDownLoadCountText(lngFileSize, lngFileSize)

                End If
            End If
            'ダウンロード完了時の表示処理
            Call GsbDownLoadProgress(lngFileSize, lngFileSize)

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : JV-DataをDB登録処理
    '' 機能　名　称 : JV-Data読込
    '' 機能　概　要 : ＪＶ－LinkのＤＬ済のデータをデータベースに登録します、
    ''　　　　　　　　読み込みの進捗バーの制御も行っています。
    '' <param name="PintRecordCnt">In :読み込み件数</param>
    '' <param name="PstrLastFileStamp">In :最終タイムスタンプ</param>
    '' <param name="PstrOldFileName">In :前回取得時の最後のファイル名</param>
    ''************************************************************************************************
    Private Function mfnJvDataToDataBase(ByVal PintRecordCnt As Integer, _
                                         ByVal PstrLastFileStamp As String, _
                                         ByVal PstrOldFileName As String) As Boolean

        ' UI-thread import that runs without BackgroundWorker. It reads every record with JVRead
        ' directly, writes recognized record kinds with clsDbCreate.gBriraRen.DataWrite, and moves
        ' prgImport by the share of file boundaries seen out of PintRecordCnt.
        ' Application.DoEvents keeps the form painting, since this loop holds the UI thread.
        Const BUFFSIZE As Integer = 102892

        Dim strBuff As String = ""
        Dim strReadFileName As String = ""
        Dim lngFileSize As Integer = BUFFSIZE
        Dim intJvLinkStatus As Integer = 1
        Dim strDataShubetu As String = ""

        Dim intI As Integer = 0
        Dim intRecordCount As Integer = 0

        Dim intAbPerSent As Integer
        Dim strTableName As String = ""
        Dim strErrMess As String = ""
        Dim lngChangeFileCnt As Integer = 0
        Dim blnFileChangeFlg As Boolean = True


        Try

            'ダウンロード開始の前処理
            prgDownload.Value = prgDownload.Maximum
            Application.DoEvents()

            '読込進捗バー初期化
            prgImport.Minimum = 0
            prgImport.Maximum = 100
            prgImport.Value = 0
            prgImport.Refresh()

            blnFileChangeFlg = True
            ' intJvLinkStatus starts at 1 so the body runs at least once. The loop ends when
            ' JVRead returns 0, on an error below -1, on a write failure, or when mblnCancel is
            ' set.
            Do While (intJvLinkStatus <> 0)
                If mblnCancel = True Then
                    Return False
                End If
                blnFileChangeFlg = True
                strBuff = ""

                '戻り値が「-1」の時、ファイルの切れ目を表しています。
                intJvLinkStatus = AxJVLink1.JVRead(strBuff, lngFileSize, strReadFileName)

                'JVRead の戻り値が「-1未満」の場合、エラーです。
                If intJvLinkStatus < -1 Then
                    Call frmDllCommon.gJvErrorMessage(intJvLinkStatus, "JVRead", "JVReadエラー")
                    Return False

                End If

                '最新データかどうか判定　旧の場合blnFileChangeFlgをFalseにする
                If (PstrOldFileName.Trim = strReadFileName.Trim) Or PstrOldFileName.Trim = "" Then
                    ' The flag ends False, and the record is written, when no old file name was
                    ' given or the current file is that old file. For any other file the record
                    ' kind is blanked before the table lookup, and only a non-blank table name
                    ' leads to a write.
                    blnFileChangeFlg = False
                End If

                '全ファイル読み込み終了時は関数の終端処理を行う。
                If intJvLinkStatus = 0 Then
                    txtOut.AppendText("全ファイル読み込み完了" & vbCrLf)
                    PstrOldFileName = "end"
                    Exit Do

                ElseIf intJvLinkStatus = -1 Then
                    '戻り値が「-1」の時、ファイルの切れ目を表しています。
                    txtOut.AppendText("ファイル切り替え発生：" & strReadFileName.ToString & vbCrLf)
                    txtOut.Refresh()

                    lngChangeFileCnt = lngChangeFileCnt + 1
                    PstrOldFileName = strReadFileName
                Else
                    'データから先頭2バイト（レコード識別子）を内容の取得
                    strDataShubetu = strBuff.Substring(0, 2)

                    If blnFileChangeFlg = False Then
                        strDataShubetu = ""
                    End If

                    'テーブル名取得
                    strTableName = frmDllCommon.gfnGetDbTableName(strDataShubetu, strErrMess)

                    '対象データと判定された場合、DBに書き込みを行う。
                    If strTableName.Trim <> "" Then
                        ' The raw JV record text is written to the table found for its kind. On
                        ' failure the lookup's message is shown and the BriraRen error code is
                        ' logged before the import stops.
                        If Not clsDbCreate.gBriraRen.DataWrite(strTableName, strBuff, True, "") Then
                            Call clsJvCommon.gMessageExclamationShow(strErrMess, "警告")
                            txtOut.AppendText("エラーコード：" & clsDbCreate.gBriraRen.ErrCode.ToString & vbCrLf)
                            Return False
                        End If
                    End If
                End If

                'データベース登録時の件数カウント処理
                intRecordCount += 1

                ' Progress is the share of file boundaries out of the file count from JVOpen, as a
                ' whole percent. Example: 3 boundaries of 8 gives 3 / 8 * 100 = 37.5, which
                ' Integer conversion rounds to 38. With PintRecordCnt 0 the previous value is
                ' kept.
                If PintRecordCnt <> 0 Then
                    intAbPerSent = lngChangeFileCnt / PintRecordCnt * 100
                End If
                If prgImport.Maximum >= intAbPerSent Then
                    prgImport.Value = intAbPerSent
                Else
                    prgImport.Value = prgImport.Maximum
                End If

                ' DoEvents lets the form repaint and handle clicks during this UI-thread loop, but
                ' only when the bar value is a multiple of 5, including 0.
                If prgImport.Value Mod 5 = 0 Then
                    Application.DoEvents()
                End If

            Loop
            txtOut.AppendText("ループ回数：" & intRecordCount.ToString & " 回、PintRecordCntの値：" _
                              & PintRecordCnt.ToString & " 、ファイル切り替えの数：" & _
                              lngChangeFileCnt.ToString & vbCrLf)
            '次回データを読み込む時のKey値を変数にセットする。
            PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : JV-DataをDB登録処理
    '' 機能　名　称 : JV-Data読込
    '' 機能　概　要 : ＪＶ－LinkのＤＬ済のデータをデータベースに登録します。
    '' 　　　　　　　 読み込みの件数ラベル、進捗バーの制御も行っています。
    '' <param name="PintRecordCnt">In :読み込み件数</param>
    '' <param name="PstrLastFileStamp">Out :最終タイムスタンプ</param>
    '' <param name="PstrOldFileName">In/Out :前回取得時の最後のファイル名</param>
    ''************************************************************************************************
    Private Function mfnJvDataToDataBaseBgw(ByVal pintReadType As frmDllCommon.geReadType, _
                                             ByVal PstrDataSpace As String, _
                                             ByRef PstrFromDate As String, _
                                             ByRef PintRecordCnt As Integer, _
                                             ByRef PstrLastFileStamp As String, _
                                             ByRef PstrOldFileName As String, _
                                             ByRef PlngResult As Long, _
                                             ByRef PblnSetupCancelFlg As Boolean, _
                                             ByRef PblnDlWriteFlg As Boolean) As Boolean


        ' Worker-thread import. Records come through GsbJvLinkJvRead and are converted by the
        ' record object from gsbGetStluct4X0_RecShubetu. gfnDownLoadDataWrite writes them, and
        ' gfnUpdateDlInfo records the position at every file boundary. When the loop ends the
        ' indexes are sorted. PblnDlWriteFlg tells MfnJvDataReadBgw's Finally whether a final
        ' download-info write is due.
        Const BUFFSIZE As Integer = 102892

        Dim strBuff As String = ""
        Dim strReadFileName As String = ""
        Dim lngFileSize As Integer = BUFFSIZE
        Dim intJvLinkStatus As Integer = 1
        Dim strDataShubetu As String = ""

        Dim intI As Integer = 0
        Dim intRecordCount As Integer = 0

        Dim strTableName As String = ""
        Dim strErrMess As String = ""
        Dim lngChangeFileCnt As Integer = 0
        Dim blnFileChangeFlg As Boolean = True
        Dim strFileName As String = ""

        Dim stcUmaRace As New JVLink_Stluct.JV_SE_RACE_UMA

        Dim stcBanushi As New JVLink_Stluct.JV_BN_BANUSI
        Dim stcCourse As New JVLink_Stluct.JV_CS_COURSE
        Dim objRec As Object = Nothing
        Dim strSqlWhere As String = ""
        Dim briraRen_WkSE_Race_Uma As New BriraRenDiv.BriraRenDiv
        Dim briraRen_WkBN_Banushi As New BriraRenDiv.BriraRenDiv
        Dim briraRen_WkCs_Course As New BriraRenDiv.BriraRenDiv

        Dim strYear As String = ""
        Dim strMonthDay As String = ""

        ' Three extra BriraRenDiv objects point at the main database's path and go to every
        ' gfnDownLoadDataWrite call. The Finally disposes them on each exit, including cancels,
        ' early Returns and rethrown exceptions.
        briraRen_WkSE_Race_Uma.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        briraRen_WkBN_Banushi.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        briraRen_WkCs_Course.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        Try
            'データベース書込開始
            GsbDownLoadProgress(100, 100)

            ' Import bar scale comes from GsbSetImportProgressInit: up to 99 files the Maximum is
            ' the file count, otherwise 100. The loop feeds it the number of file boundaries, not
            ' records, so the bar moves once per file.
            GsbSetImportProgressInit(PintRecordCnt)

            blnFileChangeFlg = True
            ' Both out flags start False, and the skip logic below sets them True once writing is
            ' allowed. A run cancelled before its first JVRead returns with both still False, so
            ' the caller writes no download info.
            PblnSetupCancelFlg = False
            PblnDlWriteFlg = False

            ' Resume applies only to setup reads with a recorded old file name. strFileName holds
            ' that name while the files before it are skipped. For every other read, strFileName
            ' stays blank and nothing is skipped.
            If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp And PstrOldFileName.Trim <> "" Then
                strFileName = PstrOldFileName
            End If

            Do While (intJvLinkStatus <> 0)
                ' On cancel the current file stamp and the file being read are handed back, so
                ' MfnJvDataReadBgw's Finally can save where the run stopped. If nothing has been
                ' read yet, PstrOldFileName keeps its incoming value.
                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた場合、最終ファイルタイムスタンプ取得
                    PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp
                    If strReadFileName.Trim <> "" Then
                        '前回データ取得時のFileNameがあればセットする（キャンセル時用）
                        PstrOldFileName = strReadFileName
                    End If
                    Return False
                End If

                blnFileChangeFlg = True
                strBuff = ""

                '(1)JVRead
                'カレントファイルの1行を取得する
                'カレントファイルが終わっていたら、次のファイルの１行を取得する。
                Call GsbJvLinkJvRead(strBuff, lngFileSize, strReadFileName, intJvLinkStatus)

                ' mstcJvErrInfo is filled and PlngResult is set to -1, so RunWorkerCompleted can
                ' report the JVRead code after the worker ends.
                If intJvLinkStatus < -1 Then

                    Call frmDllCommon.gJvErrorMessage(intJvLinkStatus, _
                                                      "JVRead", _
                                                      "JVReadエラー")
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = intJvLinkStatus
                        .strMethodName = "JVRead"
                        .strTitle = "JVReadエラー"
                    End With

                    PlngResult = -1

                    Return False

                End If

                ' Example: setup resume with old name F3 and files F1 to F5. While records from F1
                ' and F2 are read, strFileName is still F3, so those files are skipped with JVSkip
                ' and nothing is written. Once a read reports F3, strFileName is cleared, both out
                ' flags turn True, and every later record is written, F3's included. If F3 never
                ' appears, nothing is written.
                If PstrOldFileName.Trim = strReadFileName.Trim Then
                    'ファイル名が前回最後に読み込んだファイルと同一の場合は
                    '読み飛ばしを終了する
                    strFileName = ""
                    PblnSetupCancelFlg = True
                    PblnDlWriteFlg = True
                End If

                ' For non-setup reads strFileName is blank from the start, so this branch fires on
                ' the first pass. Records are written from the start, and both out flags become
                ' True even if JVRead returns 0 at once.
                If strFileName.Trim = "" Then
                    blnFileChangeFlg = False
                    PblnSetupCancelFlg = True
                    'DB更新が行われたとして判定するようにする。
                    PblnDlWriteFlg = True
                End If


                If intJvLinkStatus = 0 Then
                    'JVRead の戻り値が「0」の場合、全てのファイルを読込んでいます。
                    GsbSetTxtOut("全ファイル読み込み完了" & vbCrLf)
                    ' On a clean end the last file name read is handed back. MfnJvDataReadBgw
                    ' blanks it after the True return, before its Finally records the run.
                    PstrOldFileName = strReadFileName
                    Exit Do

                ElseIf intJvLinkStatus = -1 Then
                    'JVRead の戻り値が「-1」の場合、ファイルの切れ目です。（読込を継続します）
                    GsbSetTxtOut("ファイル切り替え発生：" & strReadFileName.ToString & vbCrLf)
                    ' Each boundary counts as one file for the progress bar and writes the
                    ' download position. Setup reads send an empty third argument to
                    ' gfnUpdateDlInfo and the start date as the fourth; other reads send the
                    ' current file stamp as the third argument and an empty fourth.
                    lngChangeFileCnt = lngChangeFileCnt + 1

                    'ファイル切り替え時は、ダウンロード実績書き込み処理を行う
                    strMonthDay = ""
                    strYear = ""

                    If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                        'セットアップの場合
                        strMonthDay = PstrFromDate
                    Else
                        strYear = AxJVLink1.m_CurrentFileTimeStamp
                    End If
                    If frmDllCommon.gfnUpdateDlInfo(pintReadType, _
                                                PstrDataSpace.Substring(0, 4), _
                                                strYear, _
                                                strMonthDay, _
                                                strReadFileName, _
                                                PblnSetupCancelFlg, _
                                                False _
                                                ) = False Then
                        ' If recording that position fails, the import stops with result 7, unless
                        ' a negative code is already set. The stamp and file name are handed back
                        ' as on cancel, so the caller's Finally can try to record them again.
                        If PlngResult >= 0 Then PlngResult = 7
                        PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp
                        If strReadFileName.Trim <> "" Then
                            '前回データ取得時のFileNameがあればセットする（キャンセル時用）
                            PstrOldFileName = strReadFileName
                        End If
                        Return False

                    End If

                Else
                    'データから先頭2バイト（レコード識別子）を内容の取得
                    strDataShubetu = strBuff.Substring(0, 2)

                    ' This flag is True only while a setup resume is still looking for the old
                    ' file. The record kind is then blanked so nothing is written, and JVSkip
                    ' moves JV-Link past the rest of the current file, which counts like a
                    ' boundary for progress.
                    If blnFileChangeFlg Then
                        '読み込み済みのデータは書き込まない
                        strDataShubetu = ""
                        If pintReadType = frmDllCommon.geReadType.ReadTypeSetUp Then
                            GsbSetTxtOut("ファイル読み飛ばし発生：" & strReadFileName.ToString & vbCrLf)
                            AxJVLink1.JVSkip()
                            lngChangeFileCnt = lngChangeFileCnt + 1
                        End If

                    End If

                    objRec = Nothing
                    strSqlWhere = ""

                    ' Both outputs are reset first, so for a record kind without a parser objRec
                    ' stays Nothing and the raw buffer is written unchanged. strSqlWhere carries
                    ' the kind's where-clause into gfnDownLoadDataWrite.
                    Call frmDllCommon.gsbGetStluct4X0_RecShubetu(strDataShubetu, objRec, strSqlWhere)

                    'テーブル名取得
                    strTableName = frmDllCommon.gfnGetDbTableName(strDataShubetu, strErrMess)

                    '画像データベース用データを書き込む
                    Call frmDllCommon.gfnWriteImageTableInfo(strDataShubetu, strBuff)

                    '対象データと判定された場合、DBに書き込みを行う。
                    If strTableName.Trim <> "" Then
                        ' objRec is late-bound. Whatever object gsbGetStluct4X0_RecShubetu returns
                        ' must expose SetData and GetConvData, and the converted text replaces
                        ' strBuff before the write.
                        If objRec IsNot Nothing Then
                            Call objRec.SetData(strBuff)

                            'DB出力用に変換を行う
                            strBuff = objRec.GetConvData()
                            objRec = Nothing
                        End If

                        ' gfnDownLoadDataWrite receives the record kind, table, buffer,
                        ' where-clause, the three helper objects and the main gBriraRen. It can
                        ' set PlngResult itself, and a False stops the import.
                        If Not frmDllCommon.gfnDownLoadDataWrite(strDataShubetu, _
                                            strTableName, _
                                            strBuff, _
                                            strSqlWhere, _
                                            PlngResult, _
                                            briraRen_WkBN_Banushi, _
                                            briraRen_WkSE_Race_Uma, _
                                            briraRen_WkCs_Course, _
                                            clsDbCreate.gBriraRen, _
                                            False) Then

                            ' -2 marks a write error. The table-lookup message is stored as the
                            ' method name, because RunWorkerCompleted shows strMethodName as the
                            ' whole text for -2.
                            If PlngResult = -2 Then frmDllCommon.mstcJvErrInfo.strMethodName = strErrMess

                            Return False
                        End If

                    End If

                End If

                'データベース登録時の件数カウント処理
                intRecordCount = intRecordCount + 1
                '件数表示用ステータスバー表示処理
                Call GsbImportProgress(lngChangeFileCnt, PintRecordCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetImportCountText(lngChangeFileCnt, PintRecordCnt)

            Loop
            GsbSetTxtOut("ループ回数：" & intRecordCount.ToString & " 回、PintRecordCntの値：" _
                         & PintRecordCnt.ToString & " 、ファイル切り替えの数：" & _
                         lngChangeFileCnt.ToString & vbCrLf)
            '次回データを読み込む時のKey値を変数にセットする。
            PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

            ' mblnCancel can be True here when btnEnd was clicked after the last
            ' CancellationPending check. The index sort is then skipped, yet the function still
            ' returns True.
            If mblnCancel = False Then
                'データベース書込終了
                GsbSetTxtOut("インデックスソート開始時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)

                ' The index sort runs once per import, after all records are written, and its
                ' start and end times are logged.
                clsDbCreate.gBriraRen.DbIndexSort(False)

                GsbSetTxtOut("インデックスソート終了時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)

            End If

            Return True

        Catch ex As Exception

            Throw ex

        Finally
            briraRen_WkSE_Race_Uma.Dispose()
            briraRen_WkSE_Race_Uma = Nothing

            briraRen_WkBN_Banushi.Dispose()
            briraRen_WkBN_Banushi = Nothing

            briraRen_WkCs_Course.Dispose()
            briraRen_WkCs_Course = Nothing

        End Try

    End Function
    Private Sub MsbButtonEnabled()
        Try
            ' Locks the form for a background run. Every action button and txtOut are disabled,
            ' and btnEnd's caption switches to cancel, which btnEnd_Click reads to choose its
            ' branch. mblnCancel is cleared for the new run.
            txtOut.Enabled = False
            btnJvDataNormal.Enabled = False
            btnJvDataThisWeek.Enabled = False
            btnJvDataSetUp.Enabled = False
            btnJvInit.Enabled = False
            btnTableCreate.Enabled = False
            btnHorseMaster.Enabled = False

            btnJvGameFuku.Enabled = False
            btnJvCourse.Enabled = False
            btnGcCollect.Enabled = False

            btnEnd.Text = "キャンセル"
            btnEnd.Refresh()
            mblnCancel = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub MsbButtonUnEnabled()
        Try
            ' Reverses MsbButtonEnabled. It is called from RunWorkerCompleted's Finally, so the
            ' form is unlocked even when showing the result message throws.
            txtOut.Enabled = True
            btnJvDataNormal.Enabled = True
            btnJvDataThisWeek.Enabled = True
            btnJvDataSetUp.Enabled = True
            btnJvInit.Enabled = True
            btnTableCreate.Enabled = True
            btnHorseMaster.Enabled = True

            btnJvGameFuku.Enabled = True
            btnJvCourse.Enabled = True
            btnGcCollect.Enabled = True

            btnEnd.Text = "閉じる"
            btnEnd.Refresh()
            mblnCancel = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : 件数表示のリセット
    '' 機能　名　称 : mProgressMaxValueTextClear
    '' 機能　概　要 : ダウンロードや読み込みの件数表示エリアのリセット。
    ''************************************************************************************************
    Private Sub mProgressMaxValueTextClear()

        Try
            ' (0, 0) is the pair the count-label setters treat as "clear". Each setter moves to
            ' the UI thread on its own if needed.
            GsbSetDownLoadCountText(0, 0)
            GsbSetImportCountText(0, 0)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread, and e.Result carries a code that RunWorkerCompleted maps to a
        ' message. For JV-Data reads the code is PlngResult from MfnGetJvData. For images, a False
        ' result passes lngDataCnt through (-1 JV-Link error, 999 other failure), and success with
        ' no targets becomes 1. Exceptions are logged to txtOut and become 999.
        Dim lngDataCnt As Long = 0
        Try
            mblnCancel = False
            frmDllCommon.mblnDlExecuteFlg = True
            'この処理はフォームと異なるスレッドで行われる
            'コントロールに触れるものは、invoke で行う
            Select Case mbgwExec

                Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp
                    '通常（今週）　セットアップダウンロード
                    If MfnGetJvData(mbgwExec, lngDataCnt) = False Then
                        ' MfnGetJvData returns True only with PlngResult 0. The failure branch
                        ' therefore carries every non-zero code: 2 to 7, -1 or -2.
                        e.Result = lngDataCnt

                    ElseIf lngDataCnt < 0 Then
                        'JV-Linkからデータの読込に失敗
                        e.Result = lngDataCnt

                    Else
                        e.Result = 0
                    End If

                Case gebgwExec.FukuImg, gebgwExec.CourseImg
                    'JvLink 画像の一括取得
                    If Not MfnGetImage(mbgwExec, lngDataCnt) Then
                        'JV-Linkから画像の読込に失敗
                        e.Result = lngDataCnt
                    ElseIf lngDataCnt <= 0 Then
                        'DL対象なし
                        e.Result = 1
                    Else
                        e.Result = 0
                    End If

                Case gebgwExec.GcCollect
                    '全テーブルの最適化
                    If mfnAllTableGcCollect() = False Then
                        e.Result = 1
                    Else
                        e.Result = 0
                    End If

                Case Else
                    ' An unknown operation requests cancellation, which the check below turns into
                    ' a cancelled run.
                    Me.BackgroundWorker1.CancelAsync()
            End Select

            ' Setting e.Cancel makes RunWorkerCompleted see Cancelled and skip e.Result entirely.
            ' A run cancelled by request therefore shows the cancel message, whatever code the
            ' operation left.
            If Me.BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                mblnCancel = True
            End If

        Catch ex As Exception
            ' The exception path sets 999 and requests cancellation but does not set e.Cancel.
            ' RunWorkerCompleted therefore reads the 999 and shows the generic failure message for
            ' the operation.
            GsbSetTxtOut(ex.ToString & vbCrLf)
            e.Result = 999
            Me.BackgroundWorker1.CancelAsync()
        Finally
        End Try

    End Sub
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            Select Case mbgwExec

                Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp
                Case gebgwExec.FukuImg, gebgwExec.CourseImg
                Case gebgwExec.GcCollect
            End Select
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : バックグラウンドワーカー　処理終了
    '' 機能　概　要 : 処理結果のメッセージを表示し、画面を処理前の状態に戻す。
    ''************************************************************************************************
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread after DoWork returns. It shows one message chosen from mbgwExec
        ' and e.Result, then its Finally unlocks the controls and resets both bar titles and
        ' scales to their idle state.
        Dim strWorkName As String = ""
        Try
            If e.Cancelled Then
                Select Case mbgwExec
                    Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp, _
                         gebgwExec.FukuImg, gebgwExec.CourseImg, gebgwExec.GcCollect

                        'ダイアログはすべての処理が一時停止になります。
                        Call clsJvCommon.gMessageInfoShow("キャンセルされました。", "情報")
                    Case Else
                        '処理なし

                End Select
            Else
                Select Case mbgwExec
                    Case gebgwExec.JvDataNormal, gebgwExec.JvDataThisWeek, gebgwExec.JvDataSetUp
                        'ＪＶ－Ｄａｔａ読込　通常（今週）　セットアップダウンロード 　

                        If mbgwExec = gebgwExec.JvDataNormal Then
                            '通常読み込み
                            strWorkName = "通常"
                        ElseIf mbgwExec = gebgwExec.JvDataThisWeek Then
                            '今週
                            strWorkName = "今週"
                        ElseIf mbgwExec = gebgwExec.JvDataSetUp Then
                            'セットアップ
                            strWorkName = "セットアップ"
                        End If

                        ' e.Result holds the Long stored by DoWork and is compared numerically
                        ' with the case values. Example: a blank SID makes MfnJvDataReadBgw set 2,
                        ' which lands on the SID warning; 999 from an exception falls to Case
                        ' Else.
                        Select Case e.Result

                            ' Shows the code, method and title that the failing step stored in
                            ' mstcJvErrInfo: JVInit, JVWatchEvent, JVOpen, JVStatus or JVRead.
                            Case -1
                                'JVLink関数でエラー
                                Call frmDllCommon.gJvErrorMessage(frmDllCommon.mstcJvErrInfo.lngReutrnCode, _
                                                            frmDllCommon.mstcJvErrInfo.strMethodName, _
                                                            frmDllCommon.mstcJvErrInfo.strTitle)

                            ' Shows strMethodName as the whole message, since
                            ' mfnJvDataToDataBaseBgw stores the table-lookup message there for a
                            ' write error.
                            Case -2
                                'SQL発行その他でエラー
                                clsJvCommon.gMessageExclamationShow(frmDllCommon.mstcJvErrInfo.strMethodName, "警告")

                            Case 0
                                clsJvCommon.gMessageInfoShow("JV-Data読み込み（" + strWorkName + "）が終了しました。", "情報")

                            Case 1
                                clsJvCommon.gMessageInfoShow("JV-Data読み込み（" + strWorkName + "）の対象データが存在しません。", "情報")

                            Case 2
                                clsJvCommon.gMessageExclamationShow("JV-Linkの初期化ができません。SIDを設定してください。", "警告")

                            Case 3
                                clsJvCommon.gMessageExclamationShow("取得するデータが設定されていません。", "警告")

                            Case 4
                                clsJvCommon.gMessageExclamationShow("JV-Dataのダウンロードに失敗しました。", "警告")

                            Case 5
                                clsJvCommon.gMessageInfoShow("取り込むデータは存在しません。", "情報")

                            Case 6
                                clsJvCommon.gMessageExclamationShow("JV-Dataの取り込みに失敗しました。", "警告")

                            Case 7
                                clsJvCommon.gMessageInfoShow("ダウンロード情報の更新に失敗しました。", "情報")

                            Case Else
                                clsJvCommon.gMessageExclamationShow("JV-Data読み込み（" + strWorkName + "）に失敗しました。", "警告")
                        End Select

                    Case gebgwExec.FukuImg, gebgwExec.CourseImg
                        'JvLink 画像の一括取得
                        If mbgwExec = gebgwExec.FukuImg Then
                            strWorkName = "勝負服"
                        ElseIf mbgwExec = gebgwExec.CourseImg Then
                            strWorkName = "コース"
                        End If

                        ' Image results: -1 is a JV-Link error from init or a file download, 0 is
                        ' success, 1 means no names to download. Anything else, such as 999 from
                        ' an exception or a failed DB write, is a generic failure.
                        Select Case e.Result
                            Case -1
                                Call frmDllCommon.gJvErrorMessage(frmDllCommon.mstcJvErrInfo.lngReutrnCode, _
                                                            frmDllCommon.mstcJvErrInfo.strMethodName, _
                                                            frmDllCommon.mstcJvErrInfo.strTitle)
                            Case 0
                                clsJvCommon.gMessageInfoShow(strWorkName + "画像更新が終了しました。", "情報")

                            Case 1
                                clsJvCommon.gMessageInfoShow(strWorkName + "画像の対象データが存在しません。", "情報")

                            Case Else
                                clsJvCommon.gMessageExclamationShow(strWorkName + "画像更新に失敗しました。", "警告")

                        End Select

                    Case gebgwExec.GcCollect
                        '最適化
                        Select Case e.Result
                            ' For table compaction DoWork produces 0 or 1, or 999 after an
                            ' exception; anything but 0 is a failure.
                            Case 0
                                clsJvCommon.gMessageInfoShow("最適化が終了しました。", "情報")

                            Case Else
                                clsJvCommon.gMessageExclamationShow("最適化に失敗しました。", "警告")

                        End Select

                End Select

            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)

        Finally
            ' Restores the idle UI on every path: buttons enabled, btnEnd back to close, default
            ' titles, and both bars on a 0 to 100 scale at 0.
            Call MsbButtonUnEnabled()
            GsbSetDownLoadProgressTitle("ダウンロード")
            GsbSetImportProgressTitle("読み込み")
            GsbSetDownLoadProgressInit(100)
            GsbSetImportProgressInit(100)

        End Try

    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : GsbSetDownLoadCountText
    '' 機能　名　称 : GsbSetDownLoadCountText
    '' 機能　概　要 : ダウンロード中のデータ件数と総件数を表示する。
    '' <param name="PintValue">In :現在の処理位置</param>
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbSetDownLoadCountText(ByVal PintValue As Integer, _
                                 ByVal PintMaxValue As Integer)

        ' Label rules: (0, 0) clears the text; a non-zero maximum shows value/maximum, e.g. 12/40;
        ' a zero maximum with a non-zero value keeps the previous text. Me.Invoke blocks the
        ' calling worker until the UI thread has made the change.
        Try
            'ラベルへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText), _
                          PintValue, _
                          PintMaxValue)

            Else
                If PintValue = 0 And PintMaxValue = 0 Then
                    Me.lblDownloadCountString.Text = ""

                ElseIf PintMaxValue <> 0 Then
                    Me.lblDownloadCountString.Text = PintValue.ToString & "/" & PintMaxValue.ToString
                End If
                Me.lblDownloadCountString.Refresh()

            End If

        Catch ex As Exception
            Throw (ex)

        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbSetImportCountText
    '' 機能　名　称 : GsbSetImportCountText
    '' 機能　概　要 : データベースに登録済の件数と総件数を表示する。
    '' <param name="PintValue">In :現在の処理位置</param>
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbSetImportCountText(ByVal PintValue As Integer, _
                                 ByVal PintMaxValue As Integer)
        ' Same rules as GsbSetDownLoadCountText, applied to the import label. It shows
        ' file-boundary counts during JV-Data imports and item or table counts during image and
        ' compaction runs.
        Try
            'ラベルへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetImportCountTextDelegate(AddressOf GsbSetImportCountText), _
                          PintValue, _
                          PintMaxValue)
            Else
                If PintValue = 0 And PintMaxValue = 0 Then
                    Me.lblImportCountString.Text = ""

                ElseIf PintMaxValue <> 0 Then
                    Me.lblImportCountString.Text = PintValue.ToString & "/" & PintMaxValue.ToString
                End If

                Me.lblImportCountString.Refresh()

            End If

        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''' <summary>
    ''' Appends to txtOut from either thread. From the worker it re-invokes itself on the UI thread
    ''' and waits. No line break is added, so callers append vbCrLf themselves.
    ''' </summary>
    Public Sub GsbSetTxtOut(ByVal pstrValue As String)
        Try
            'テキストボックスへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut), pstrValue)
            Else
                Me.txtOut.AppendText(pstrValue)

            End If

        Catch ex As Exception
            Throw (ex)

        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbSetDownLoadProgressTitle
    '' 機能　名　称 : プログレスバータイトル変更処理
    '' 機能　概　要 : ダウンロードプログレスバーのタイトルをセットする
    '' <param name="PstrText">In :代入するタイトル</param>
    ''************************************************************************************************
    Public Sub GsbSetDownLoadProgressTitle(ByVal PstrText As String)
        ' Blank or whitespace-only titles are ignored and the label keeps its current text.
        ' RunWorkerCompleted's Finally puts the idle titles back.
        Try
            'ラベルへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle), PstrText)

            Else
                If PstrText.Trim <> "" Then
                    Me.Label1.Text = PstrText
                    Me.Label1.Refresh()
                End If

            End If

        Catch ex As Exception
            Throw (ex)

        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbSetImportProgressTitle
    '' 機能　名　称 : プログレスバータイトル変更処理
    '' 機能　概　要 : データベース書込プログレスバーのタイトルをセットする
    '' <param name="PstrText">In :代入するタイトル</param>
    ''************************************************************************************************
    Public Sub GsbSetImportProgressTitle(ByVal PstrText As String)
        Try
            'ラベルへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetImportProgressTitleDelegate(AddressOf GsbSetImportProgressTitle), PstrText)

            Else
                If PstrText.Trim <> "" Then
                    Me.Label2.Text = PstrText
                    Me.Label2.Refresh()
                End If

            End If

        Catch ex As Exception
            Throw (ex)

        End Try

    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : GsbSetDownLoadProgressInit
    '' 機能　名　称 : プログレスバー初期化
    '' 機能　概　要 : ダウンロードプログレスバーの最大値をセットする
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbSetDownLoadProgressInit(ByVal PintMaxValue As Integer)

        Try
            'プログレスバーへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit), PintMaxValue)
            Else
                ' Sets the download bar's Maximum and resets it to 0. GsbDownLoadProgress assumes
                ' the caller passed the file count when it is below 100 and 100 otherwise, as
                ' mfnJvDataChikusekiDownLoadBgw does.
                prgDownload.Minimum = 0
                If PintMaxValue < 100 Then
                    prgDownload.Maximum = PintMaxValue
                Else
                    prgDownload.Maximum = PintMaxValue
                End If

                prgDownload.Value = 0

            End If


        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbSetImportProgressInit
    '' 機能　名　称 : プログレスバー初期化
    '' 機能　概　要 : データベース書込プログレスバーの最大値をセットする
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbSetImportProgressInit(ByVal PintMaxValue As Integer)

        Try
            'プログレスバーへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbSetImportProgressInitDelegate(AddressOf GsbSetImportProgressInit), PintMaxValue)
            Else
                ' Caps the import bar at 100: a count below 100 becomes the Maximum, anything else
                ' gives 100, matching GsbImportProgress's scaling. Example: 12 tables give Maximum
                ' 12, 300 files give Maximum 100, and 0 gives Maximum 0.
                prgImport.Minimum = 0
                If PintMaxValue < 100 Then
                    prgImport.Maximum = PintMaxValue
                Else
                    prgImport.Maximum = 100
                End If

                prgImport.Value = 0
            End If

        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbDownLoadProgress
    '' 機能　名　称 : ダウンロードプログレスバー進捗表示処理
    '' 機能　概　要 : 引数の値を比較しプログレスバーの値をセットする
    '' <param name="PintValue">In :現在の処理位置</param>
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbDownLoadProgress(ByVal PintValue As Integer, _
                             ByVal PintMaxValue As Integer)

        Dim intAbPerSent As Integer
        Try

            'プログレスバーへのアクセスをスレッド安全に行う
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress), PintValue, PintMaxValue)
            Else

                ' Maps the value to the bar's scale. Below 100 the maximum itself is the scale, so
                ' PintValue / PintMaxValue * PintMaxValue returns the value unchanged; from 100
                ' upward it becomes a percent. The division is floating-point and the Integer
                ' assignment rounds: 1 of 300 gives 0.33, stored as 0. A zero maximum leaves 0.
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        intAbPerSent = PintValue / PintMaxValue * PintMaxValue
                    Else
                        intAbPerSent = PintValue / PintMaxValue * 100
                    End If

                End If

                ' Any result above Maximum is clamped. Example: GsbDownLoadProgress(100, 100) on a
                ' bar with Maximum 40 computes 100 and fills the bar at 40.
                If prgDownload.Maximum >= intAbPerSent Then
                    prgDownload.Value = intAbPerSent
                Else
                    prgDownload.Value = prgDownload.Maximum
                End If


                '5回に一回リフレッシュ
                '軽くするため
                If Me.prgDownload.Value Mod 5 = 0 Then
                    Me.prgDownload.Refresh()
                End If
            End If


        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : GsbImportProgress
    '' 機能　名　称 : データベース書込プログレスバー進捗表示処理
    '' 機能　概　要 : 引数の値を比較しプログレスバーの値をセットする
    '' <param name="PintValue">In :現在の処理位置</param>
    '' <param name="PintMaxValue">In :最大値</param>
    ''************************************************************************************************
    Public Sub GsbImportProgress(ByVal PintValue As Integer, _
                                 ByVal PintMaxValue As Integer)

        Dim intAbPerSent As Integer

        Try
            If Me.InvokeRequired Then
                ' 他のスレッドから操作する場合はInvokeを使用する
                Me.Invoke(New GsbImportProgressDelegate(AddressOf GsbImportProgress), PintValue, PintMaxValue)
            Else
                ' Same scaling and clamping as GsbDownLoadProgress. Example from
                ' mfnAllTableGcCollect: with 12 tables the Maximum is 12, and GsbImportProgress(5,
                ' 12) gives 5 / 12 * 12 = 5. The closing GsbImportProgress(100, 100) gives 100,
                ' which is clamped to 12.
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        intAbPerSent = PintValue / PintMaxValue * PintMaxValue
                    Else
                        intAbPerSent = PintValue / PintMaxValue * 100
                    End If
                End If

                If prgImport.Maximum >= intAbPerSent Then
                    prgImport.Value = intAbPerSent
                Else
                    prgImport.Value = prgImport.Maximum
                End If

                '5回に一回リフレッシュ
                '軽くするため
                If Me.prgImport.Value Mod 5 = 0 Then
                    Me.prgImport.Refresh()
                End If

            End If

        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名：JvLink JvRead
    '' 機能　概　要：　JV-Linkからのデータの取得を行う
    ''               JVReadの部分をスレッド対応の為切り出し
    '' <param name="PstrBuff">Out:取得データ </param>
    '' <param name="PintBuffSize">In/Out:取得データ長 byte </param>
    '' <param name="PstrFileName">Out:ファイル名</param>
    '' <param name="PintResult">Out: JVReadの値 </param>
    ''************************************************************************************************
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, _
                               ByRef PintBuffSize As Integer, _
                               ByRef PstrFileName As String, _
                               ByRef PintResult As Integer)
        Try
            ' From the worker thread the four arguments are packed into objParam and the delegate
            ' runs on the UI thread. Invoke writes the ByRef results back into that array, so they
            ' are copied out afterwards. On the UI thread JVRead is called directly.
            If Me.InvokeRequired Then
                Dim objParam() As Object = {PstrBuff, PintBuffSize, PstrFileName, PintResult}
                Me.Invoke(New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead), objParam)
                PstrBuff = CStr(objParam(0))
                PintBuffSize = CInt(objParam(1))
                PstrFileName = CStr(objParam(2))
                PintResult = CInt(objParam(3))
            Else

                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : JV-Linkより画像を取得
    '' 機能　名　称 : JV-Linkより画像を取得
    '' 機能　概　要 : JVFukuFileメソッドを使用し、勝負服画像をダウンロードする
    ''  　　　　　　　JVCourseFile2メソッドを使用し、コース画像をダウンロードする
    '' <param name="pbgwExec">In :処理区分</param>
    '' <param name="plngDataCnt">Out :DL対象データ件数</param>
    ''************************************************************************************************
    Private Function MfnGetImage(ByVal pbgwExec As gebgwExec, _
                                 ByRef plngDataCnt As Long _
                                 ) As Boolean

        ' Builds the image save folder from the DB path and hands off to gblnGetImageFile.
        ' Example: DB path db gets a trailing backslash and then FukuImg or CourseImg, giving
        ' db\FukuImg. mfnGetJvFileDownLoad later adds \name.bmp or \name.gif. The folder is kept
        ' in frmDllCommon.mstrImageSavePath, which msbImageFileDelete also uses.
        Dim eImgPattern As frmDllCommon.mePattern = frmDllCommon.mePattern.Fuku
        Dim blnRtn As Boolean = False

        Try
            frmDllCommon.mstrImageSavePath = frmDllCommon.mstrDbPath
            ' 必ず最後にPathの終端を付与する
            If frmDllCommon.mstrImageSavePath.Substring(frmDllCommon.mstrImageSavePath.Length - 1, 1).Equals("\") = False Then
                frmDllCommon.mstrImageSavePath = frmDllCommon.mstrImageSavePath & "\"
            End If
            If pbgwExec = gebgwExec.FukuImg Then
                '勝負服パス
                frmDllCommon.mstrImageSavePath = frmDllCommon.mstrImageSavePath & "FukuImg"
                eImgPattern = frmDllCommon.mePattern.Fuku

            ElseIf pbgwExec = gebgwExec.CourseImg Then
                'コース画像パス
                frmDllCommon.mstrImageSavePath = frmDllCommon.mstrImageSavePath & "CourseImg"
                eImgPattern = frmDllCommon.mePattern.Course

            End If

            'JvLinkから画像を取得しDB登録
            If gblnGetImageFile(eImgPattern, plngDataCnt) Then
                blnRtn = True
            End If

        Catch ex As Exception
            ' Exceptions are shown and swallowed here, so DoWork's Catch is not reached. The
            ' caller sees False with plngDataCnt set to 999, the generic failure result.
            Call clsJvCommon.gExceptionMessage(ex)
            plngDataCnt = 999
        End Try

        Return blnRtn

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : gblnGetImageFile
    '' 機能　名　称 : 画像データ読み込み
    '' 機能　概　要 : JV-Linkから画像をダウンロードし、DB更新を行う
    '' 引　数　　　: In :pePtn : mePattern.Fuku　  :勝負服データ取得処理
    ''　　　　　　　 　　　　　:mePattern.Course 　:コース画像データ読込処理
    ''               Out:plngDataCnt:対象件数
    '' 戻り値　　　: True :　処理成功終了
    ''             : False：　処理異常終了
    ''************************************************************************************************
    Public Function gblnGetImageFile(ByVal pePtn As frmDllCommon.mePattern, _
                                      ByRef plngDataCnt As Long) As Boolean

        ' Image run in four steps: gather distinct names into mhashImage, download each through
        ' JV-Link, write the downloaded files into the image table, then compact that table and
        ' delete the downloaded files in Finally. plngDataCnt returns the number of distinct
        ' names, or -1 or 999 on failure. Cancel checks between the steps return False, and DoWork
        ' then marks the run as cancelled.
        Dim plngDbRes As Long = 0
        Try
            ' mInfoClear runs first. It zeroes the shared counters and gives mhashImage a fresh
            ' table, so names from an earlier run are not downloaded again.
            mInfoClear()

            GsbSetDownLoadProgressTitle("データ集計")
            GsbSetImportProgressTitle("ファイル作成中（１／２）")

            GsbSetDownLoadProgressInit(100)
            GsbSetImportProgressInit(100)

            ' The row count of the existing image table becomes the total for the download bar,
            ' and mGetFukuImage then collects each distinct name from that same table. Example:
            ' 500 rows holding 120 distinct names move the bar through 500 rows read and leave
            ' mlngDataCnt at 120.
            If pePtn = frmDllCommon.mePattern.Fuku Then
                '勝負服　取得データ件数の設定
                frmDllCommon.mlngReadDataCnt = frmDllCommon.mlngReadDataCnt + mfnGetDataCount(frmDllCommon.meTable.JvFukuImage)

                GsbSetDownLoadProgressInit(100)

                '勝負服データを読み込み
                mGetFukuImage()

            ElseIf pePtn = frmDllCommon.mePattern.Course Then
                'コース画像　取得データ件数の設定
                frmDllCommon.mlngReadDataCnt = frmDllCommon.mlngReadDataCnt + mfnGetDataCount(frmDllCommon.meTable.JvCourseImage)

                GsbSetDownLoadProgressInit(100)

                'コース画像データを読み込み
                mGetCourseImage()

            End If

            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            'DL対象件数
            plngDataCnt = frmDllCommon.mlngDataCnt
            ' No names means nothing to download: the function returns True with a count of 0,
            ' which DoWork turns into result 1. The Finally still compacts the table and clears
            ' the folder.
            If frmDllCommon.mlngDataCnt <= 0 Then
                Return True
            End If

            'JvLinkよりデータを取得しファイルに出力する
            If Not mfnGetJvFileDownLoad(pePtn, plngDbRes) Then
                ' plngDbRes carries -1 from an init or download failure in mfnGetJvFileDownLoad. A
                ' cancel there returns False with plngDbRes still 0, and DoWork then reports the
                ' run as cancelled.
                plngDataCnt = plngDbRes
                '取得時失敗
                Return False
            End If
            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            'ダウンロードした物をDBに登録
            If Not MfnWriteJvDownLoadFile(pePtn) Then
                '登録時に失敗した
                plngDataCnt = 999
                Return False
            End If
            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True


        Catch ex As Exception
            Throw ex
        Finally
            ' Finally runs after exceptions and cancels too, so the image table is compacted and
            ' the save folder emptied of files on each exit from this function.
            If (pePtn = frmDllCommon.mePattern.Fuku) Then
                Call msbFukuGcCollect()

            ElseIf (pePtn = frmDllCommon.mePattern.Course) Then
                Call msbCourseGcCollect()

            End If


            Call msbImageFileDelete()
        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : mInfoClear
    '' 機能　名　称 : 画像読み込みデータの初期化
    '' 機能　概　要 : ハッシュテーブルの初期化、件数カウント項目のクリア処理
    ''************************************************************************************************
    Private Sub mInfoClear()

        Try

            ' mlngDataCnt counts distinct image names; mlngReadDataCnt holds the row total used as
            ' the download-bar maximum. The old table is cleared before the reference is replaced,
            ' so any other holder of it sees it empty.
            frmDllCommon.mlngDataCnt = 0
            frmDllCommon.mlngReadDataCnt = 0

            frmDllCommon.mhashImage.Clear()

            ' ハッシュテーブルの再作成
            frmDllCommon.mhashImage = New Hashtable

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : mfnGetDataCount
    '' 機能　名　称 : データ件数取得
    '' 機能　概　要  : 指定したテーブルのレコード件数を取得する
    '' 戻り値      : データ件数　Long
    ''************************************************************************************************
    Private Function mfnGetDataCount(ByVal peTable As frmDllCommon.meTable) As Long
        ' Counts the rows of one table through DataSelectCount, using the key fields listed for
        ' it. Any meTable value not matched explicitly is treated as the course-image table. A
        ' failed count returns 0, which leaves the download bar at 0 and the count label
        ' unchanged, because the setters ignore a zero maximum.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim strTableName As String = ""
        Dim lngResult As Long = 0
        Try
            mfnGetDataCount = 0

            ' 検索対象項目設定
            If peTable = frmDllCommon.meTable.JvSeRaceUma Then
                ReDim arrSelectInfo(7)
                arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
                arrSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
                arrSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                arrSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
                arrSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
                arrSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
                arrSelectInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
                arrSelectInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

                strTableName = clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma

            ElseIf peTable = frmDllCommon.meTable.JvBnBanusi Then

                ReDim arrSelectInfo(0)
                arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")

                strTableName = clsJV_BN_BANUSI.gstrTNM_JvBnBanusi

            ElseIf peTable = frmDllCommon.meTable.JvCsCourse Then
                ReDim arrSelectInfo(3)
                arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                arrSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
                arrSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
                arrSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")

                strTableName = clsJV_CS_COURSE.gstrTNM_JvCsCourse

            ElseIf peTable = frmDllCommon.meTable.JvFukuImage Then
                ReDim arrSelectInfo(0)
                arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")

                strTableName = clsFUKU_IMG.gstrTNM_FukuImg

            Else
                'コース画像の場合
                ReDim arrSelectInfo(0)
                arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")

                strTableName = clsCOURSE_IMG.gstrTNM_CourseImg


            End If

            'レコード件数取得
            If clsDbCreate.gBriraRen.DataSelectCount(strTableName, _
                                                0, _
                                                arrSelectInfo, _
                                                0, _
                                                lngResult _
                                                ) = False Then
                mfnGetDataCount = 0
                Exit Function
            End If

            'データ件数返還
            mfnGetDataCount = lngResult

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : mGetUmaRace
    '' 機能　名　称 : 出走馬データから勝負服一覧を取得
    '' 機能　概　要 : 出走馬テーブルを全件読込み、勝負服をハッシュテーブルに格納する
    ''************************************************************************************************
    Private Sub mGetUmaRace()
        ' Walks the race-horse table row by row and collects each distinct trimmed Fukusyoku value
        ' into mhashImage. New keys are counted in mlngDataCnt and rows in mlngReadCnt for the
        ' bars. The first DataSelect uses read mode 0 and every later one mode 2; the loop ends
        ' when DataSelect returns False or a cancel is pending.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim intOption As BriraRen.BriraRen.READMODE
        Dim lngResult As Long = 0
        Dim blnFindFind As Boolean
        Dim strBuff As String = Space(555)

        Dim stcUmaRace As New JVLink_Stluct.JV_SE_RACE_UMA

        Dim stcImage As frmDllCommon.stcImage = Nothing
        Try
            intOption = 0
            lngResult = 0
            blnFindFind = False
            stcImage = New frmDllCommon.stcImage
            stcImage.strName = ""
            stcImage.strDataName = ""
            stcImage.strFullFilePath = ""
            stcImage.intDownLoadResult = 0

            ' 検索対象項目設定
            ReDim arrSelectInfo(7)
            arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            arrSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            arrSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            arrSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            arrSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            arrSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            arrSelectInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
            arrSelectInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            frmDllCommon.mlngReadCnt = 0
            Do
                If Me.BackgroundWorker1.CancellationPending Then
                    Exit Do
                End If

                blnFindFind = clsDbCreate.gBriraRen.DataSelect( _
                                 clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma, _
                                 0, _
                                 arrSelectInfo, _
                                 strBuff, _
                                 0, _
                                 intOption)

                If blnFindFind = False Then
                    Exit Do
                End If


                stcUmaRace.SetData(strBuff)
                ' The stored name keeps its padding while the key is trimmed; mfnGetJvFileDownLoad
                ' trims strName again before it builds the file path.
                stcImage.strName = stcUmaRace.Fukusyoku

                'ハッシュテーブルの追加
                If Not frmDllCommon.mhashImage.ContainsKey(stcUmaRace.Fukusyoku.Trim) Then
                    frmDllCommon.mhashImage.Add(stcUmaRace.Fukusyoku.Trim, stcImage)
                    'DownLoadデータ件数をインクリメント
                    frmDllCommon.mlngDataCnt = frmDllCommon.mlngDataCnt + 1

                End If

                intOption = 2
                frmDllCommon.mlngReadCnt = frmDllCommon.mlngReadCnt + 1
                '件数表示用ステータスバー表示処理
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)

            Loop


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : mGetBanushi
    '' 機能　名　称 : 馬主データから勝負服一覧を取得
    '' 機能　概　要 : 馬主テーブルを全件読込み、勝負服をハッシュテーブルに格納する
    ''************************************************************************************************
    Private Sub mGetBanushi()

        ' Same walk as mGetUmaRace over the owner table, with a 477-space buffer. It does not
        ' reset mlngReadCnt, so its row count continues from any earlier walk, and it ends by
        ' filling the download bar.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim intOption As BriraRen.BriraRen.READMODE
        Dim lngResult As Long = 0
        Dim blnFindFind As Boolean
        Dim strBuff As String = Space(477)

        Dim stcBanushi As New JVLink_Stluct.JV_BN_BANUSI

        Dim stcImage As frmDllCommon.stcImage = Nothing
        Try
            intOption = 0
            lngResult = 0
            blnFindFind = False
            stcImage = New frmDllCommon.stcImage
            stcImage.strName = ""
            stcImage.strDataName = ""
            stcImage.strFullFilePath = ""
            stcImage.intDownLoadResult = 0

            ReDim arrSelectInfo(0)
            arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")

            Do

                If Me.BackgroundWorker1.CancellationPending Then
                    Exit Do
                End If

                blnFindFind = clsDbCreate.gBriraRen.DataSelect( _
                                 clsJV_BN_BANUSI.gstrTNM_JvBnBanusi, _
                                 0, _
                                 arrSelectInfo, _
                                 strBuff, _
                                 0, _
                                 intOption)

                If blnFindFind = False Then
                    Exit Do
                End If

                stcBanushi.SetData(strBuff)
                stcImage.strName = stcBanushi.Fukusyoku

                'ハッシュテーブルの追加
                If Not frmDllCommon.mhashImage.ContainsKey(stcBanushi.Fukusyoku.Trim) Then
                    frmDllCommon.mhashImage.Add(stcBanushi.Fukusyoku.Trim, stcImage)
                    'DownLoadデータ件数をインクリメント
                    frmDllCommon.mlngDataCnt = frmDllCommon.mlngDataCnt + 1

                End If

                intOption = 2
                frmDllCommon.mlngReadCnt = frmDllCommon.mlngReadCnt + 1
                '件数表示用ステータスバー表示処理
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)

            Loop

            Call GsbDownLoadProgress(100, 100)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : mGetCourse()
    '' 機能　名　称 : コースデータ取得
    '' 機能　概　要 : コーステーブルを全件読込み、コース画像名をハッシュテーブルに格納する
    ''************************************************************************************************
    Private Sub mGetCourse()
        ' Walks the course table and keys mhashImage by an image name built from each record. The
        ' name is KaishuDate year, month and day, then JyoCD, Kyori and TrackCD, zero-padded to 4,
        ' 2, 2, 2, 4 and 2 characters, 16 in all. strDataName is built the same way but uses the
        ' header MakeDate in place of KaishuDate.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim intOption As BriraRen.BriraRen.READMODE
        Dim lngResult As Long = 0
        Dim blnFindFind As Boolean
        Dim strBuff As String = Space(6829)

        Dim stcCourse As New JVLink_Stluct.JV_CS_COURSE
        Dim strImageName As String = ""
        Dim strDataName As String = ""

        Dim stcImage As New frmDllCommon.stcImage

        Try
            intOption = 0
            lngResult = 0
            blnFindFind = False
            strImageName = ""
            strDataName = ""

            stcImage = New frmDllCommon.stcImage
            stcImage.strName = ""
            stcImage.strDataName = ""
            stcImage.strFullFilePath = ""
            stcImage.intDownLoadResult = 0

            ReDim arrSelectInfo(3)
            arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            arrSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
            arrSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
            arrSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")


            frmDllCommon.mlngReadCnt = 0
            Do
                If Me.BackgroundWorker1.CancellationPending Then
                    Exit Do
                End If


                blnFindFind = clsDbCreate.gBriraRen.DataSelect( _
                                 clsJV_CS_COURSE.gstrTNM_JvCsCourse, _
                                 0, _
                                 arrSelectInfo, _
                                 strBuff, _
                                 0, _
                                 intOption)

                If blnFindFind = False Then
                    Exit Do
                End If


                stcCourse.SetData(strBuff)

                '画像名を編集する
                strImageName = ""
                ' Prefixing zeros and taking Strings.Right pads short values and keeps the last
                ' digits of longer ones. Example: JyoCD 5 becomes 005 and then 05; Kyori 1200
                ' becomes 00001200 and then 1200.
                strImageName = strImageName & Strings.Right("0000" & stcCourse.KaishuDate.Year.Trim, 4)
                strImageName = strImageName & Strings.Right("00" & stcCourse.KaishuDate.Month.Trim, 2)
                strImageName = strImageName & Strings.Right("00" & stcCourse.KaishuDate.Day.Trim, 2)
                strImageName = strImageName & Strings.Right("00" & stcCourse.JyoCD.Trim, 2)
                strImageName = strImageName & Strings.Right("0000" & stcCourse.Kyori.Trim, 4)
                strImageName = strImageName & Strings.Right("00" & stcCourse.TrackCD.Trim, 2)

                strDataName = ""
                strDataName = strDataName & Strings.Right("0000" & stcCourse.head.MakeDate.Year.Trim, 4)
                strDataName = strDataName & Strings.Right("00" & stcCourse.head.MakeDate.Month.Trim, 2)
                strDataName = strDataName & Strings.Right("00" & stcCourse.head.MakeDate.Day.Trim, 2)
                strDataName = strDataName & Strings.Right("00" & stcCourse.JyoCD.Trim, 2)
                strDataName = strDataName & Strings.Right("0000" & stcCourse.Kyori.Trim, 4)
                strDataName = strDataName & Strings.Right("00" & stcCourse.TrackCD.Trim, 2)

                stcImage.strName = strImageName.Trim
                stcImage.strDataName = strDataName.Trim

                'ハッシュテーブルの追加
                If Not frmDllCommon.mhashImage.ContainsKey(strImageName.Trim) Then
                    ' Only the first record for an image name is stored, together with its
                    ' strDataName. Later records with the same name are counted as read but not
                    ' added.
                    frmDllCommon.mhashImage.Add(strImageName.Trim, stcImage)
                    'DownLoadデータ件数をインクリメント
                    frmDllCommon.mlngDataCnt = frmDllCommon.mlngDataCnt + 1

                End If

                intOption = 2
                'データ読込件数カウントアップ
                frmDllCommon.mlngReadCnt = frmDllCommon.mlngReadCnt + 1
                '件数表示用ステータスバー表示処理
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)

            Loop

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''************************************************************************************************
    '' プロシージャ名 : mGetFukuImage
    '' 機能　名　称 : 勝負服画像一覧を取得
    '' 機能　概　要 : 勝負服画像テーブルを全件取得し、勝負服名をハッシュテーブルに格納する
    ''************************************************************************************************
    Private Sub mGetFukuImage()
        ' Collects the names already stored in the silks image table into mhashImage, and
        ' gblnGetImageFile then downloads each one again. stcImage is filled before the Try, and
        ' only strName changes from row to row.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim intOption As BriraRen.BriraRen.READMODE = Nothing
        Dim lngResult As Long = 0
        Dim blnFindFind As Boolean = False
        Dim strBuff As String = ""

        Dim stcImage As frmDllCommon.stcImage = Nothing
        Dim strFukusyoku As String = ""

        stcImage.strName = ""
        stcImage.strDataName = ""
        stcImage.strFullFilePath = ""
        stcImage.intDownLoadResult = 0

        frmDllCommon.mlngReadCnt = 0

        Try
            ReDim arrSelectInfo(0)
            arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")

            'データを読込む
            Do

                If Me.BackgroundWorker1.CancellationPending Then
                    Exit Do
                End If

                blnFindFind = clsDbCreate.gBriraRen.DataSelect( _
                                clsFUKU_IMG.gstrTNM_FukuImg, _
                                0, _
                                arrSelectInfo, _
                                strBuff, _
                                0, _
                                intOption)

                If blnFindFind = False Then
                    Exit Do
                End If

                ' Image rows begin with a 60-byte name field, the layout MfnGetBinaryData writes.
                ' The row is converted to bytes and MidB2S reads that field back, so a multibyte
                ' name is cut by bytes, not characters.
                Dim btmp() As Byte = JVLink_Stluct.Str2Byte(strBuff)

                strFukusyoku = JVLink_Stluct.MidB2S(btmp, 1, 60)

                stcImage.strName = strFukusyoku.Trim


                If Not frmDllCommon.mhashImage.ContainsKey(strFukusyoku.Trim) Then
                    frmDllCommon.mhashImage.Add(strFukusyoku.Trim, stcImage)
                    'DownLoadデータ件数をインクリメント
                    frmDllCommon.mlngDataCnt = frmDllCommon.mlngDataCnt + 1

                End If

                intOption = 2
                frmDllCommon.mlngReadCnt = frmDllCommon.mlngReadCnt + 1
                '件数表示用ステータスバー表示処理
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)

            Loop

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : mGetCourseImage()
    '' 機能　名　称 : コース画像一覧を取得
    '' 機能　概　要 : コース画像テーブルを全件取得し、コース名をハッシュテーブルに格納する
    ''************************************************************************************************
    Private Sub mGetCourseImage()
        ' Same as mGetFukuImage but for the course image table. Each distinct trimmed 60-byte name
        ' becomes a key and a download target.
        Dim arrSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim intOption As BriraRen.BriraRen.READMODE = Nothing
        Dim lngResult As Long = 0
        Dim blnFindFind As Boolean = False
        Dim strBuff As String = ""

        Dim stcImage As frmDllCommon.stcImage = Nothing
        Dim strCourse As String = ""

        stcImage.strName = ""
        stcImage.strDataName = ""
        stcImage.strFullFilePath = ""
        stcImage.intDownLoadResult = 0

        frmDllCommon.mlngReadCnt = 0

        Try
            ReDim arrSelectInfo(0)
            arrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")

            'データを読込む
            Do

                If Me.BackgroundWorker1.CancellationPending Then
                    Exit Do
                End If

                blnFindFind = clsDbCreate.gBriraRen.DataSelect( _
                                clsCOURSE_IMG.gstrTNM_CourseImg, _
                                0, _
                                arrSelectInfo, _
                                strBuff, _
                                0, _
                                intOption)

                If blnFindFind = False Then
                    Exit Do
                End If

                Dim btmp() As Byte = JVLink_Stluct.Str2Byte(strBuff)

                strCourse = JVLink_Stluct.MidB2S(btmp, 1, 60)

                stcImage.strName = strCourse.Trim

                If Not frmDllCommon.mhashImage.ContainsKey(strCourse.Trim) Then
                    frmDllCommon.mhashImage.Add(strCourse.Trim, stcImage)
                    'DownLoadデータ件数をインクリメント
                    frmDllCommon.mlngDataCnt = frmDllCommon.mlngDataCnt + 1

                End If

                intOption = 2
                frmDllCommon.mlngReadCnt = frmDllCommon.mlngReadCnt + 1
                '件数表示用ステータスバー表示処理
                Call GsbDownLoadProgress(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)
                '件数表示用ステータスバー表示処理
                Call GsbSetDownLoadCountText(frmDllCommon.mlngReadCnt, frmDllCommon.mlngReadDataCnt)

            Loop

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : mfnGetJvFileDownLoad(pePtn)
    '' 機能　名　称 : 画像ファイルDLメソッド
    '' 機能　概　要 : ハッシュテーブルの一覧からJV-Linkを使い画像ファイルを取得する
    '' <param name="pePtn">In:処理区分</param>
    '' <param name="PlngResult">Out:処理結果</param>
    ''************************************************************************************************
    Private Function mfnGetJvFileDownLoad(ByVal pePtn As frmDllCommon.mePattern, _
                            ByRef PlngResult As Long _
                            ) As Boolean
        ' Downloads one file per key in mhashImage into the save folder, using JVFukuFile for .bmp
        ' or JVCourseFile2 for .gif, after creating the folder and running JVInit. The method name
        ' and title in mstcJvErrInfo are set up front, so a later -1 already names the right
        ' JV-Link call.
        Dim lngDlCount As Long = 0
        Dim stcImgWk As frmDllCommon.stcImage = Nothing

        Dim strFunction As String = ""
        Dim strErrMessage As String = ""
        Dim hashTmp As New Hashtable

        Try

            If pePtn = frmDllCommon.mePattern.Fuku Then
                strFunction = "JVFukuFile"
                strErrMessage = "JVFukuFileエラー"
                frmDllCommon.mstcJvErrInfo.strMethodName = "JVFukuFile"
                frmDllCommon.mstcJvErrInfo.strTitle = "JVFukuFileエラー"

            Else
                strFunction = "JVCourseFile2"
                strErrMessage = "JVCourseFile2エラー"
                frmDllCommon.mstcJvErrInfo.strMethodName = "JVCourseFile2"
                frmDllCommon.mstcJvErrInfo.strTitle = "JVCourseFile2エラー"


            End If


            'ダウンロードパスの設定　ローカル上に無ければ作成
            If System.IO.Directory.Exists(frmDllCommon.mstrImageSavePath) = False Then
                System.IO.Directory.CreateDirectory(frmDllCommon.mstrImageSavePath)
            End If

            'JvLink初期化
            If gfnJvInit(False) = False Then
                'JvLink初期化失敗
                PlngResult = -1
                Return False

            End If

            '進捗バーの設定
            GsbSetImportProgressInit(100)

            '完了件数の初期化
            lngDlCount = 0

            ' JVLinkからの画像取得を行う
            For Each strKey As String In frmDllCommon.mhashImage.Keys
                ' Updated entries go into hashTmp rather than back into mhashImage, because
                ' changing a Hashtable while its Keys are enumerated makes the enumeration throw.
                ' A cancel here returns False and leaves mhashImage unchanged.
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcImgWk = frmDllCommon.mhashImage(strKey)

                '画像名が空の場合はNo_Imageとする
                If stcImgWk.strName.Trim = "" Then
                    ' Example: a blank name downloads to the save folder as No_Image.bmp or
                    ' No_Image.gif.
                    stcImgWk.strName = "No_Image"
                End If

                'イメージのパスを設定
                stcImgWk.strFullFilePath = frmDllCommon.mstrImageSavePath & "\" & stcImgWk.strName.Trim

                If pePtn = frmDllCommon.mePattern.Fuku Then
                    stcImgWk.strFullFilePath = stcImgWk.strFullFilePath & ".bmp"
                    '勝負服の場合
                    stcImgWk.intDownLoadResult = AxJVLink1.JVFukuFile(stcImgWk.strName, stcImgWk.strFullFilePath)
                Else
                    stcImgWk.strFullFilePath = stcImgWk.strFullFilePath & ".gif"
                    stcImgWk.intDownLoadResult = AxJVLink1.JVCourseFile2(stcImgWk.strName, stcImgWk.strFullFilePath)

                End If

                '0と-1の時はDL済み
                If stcImgWk.intDownLoadResult <> 0 And stcImgWk.intDownLoadResult <> -1 Then
                    'エラー発生時の処理
                    frmDllCommon.mstcJvErrInfo.lngReutrnCode = stcImgWk.intDownLoadResult

                    ' 0 and -1 are both accepted. Any other code stops the whole run with
                    ' PlngResult -1, and files already downloaded stay in the folder until
                    ' gblnGetImageFile's Finally deletes them.
                    PlngResult = -1
                    Return False

                End If
                ' An entry reaches hashTmp only after its download was accepted, so after the swap
                ' MfnWriteJvDownLoadFile sees only accepted entries.
                hashTmp.Add(strKey, stcImgWk)

                lngDlCount = lngDlCount + 1
                '件数ステータスバー処理
                Call GsbImportProgress(lngDlCount, frmDllCommon.mlngDataCnt)
                Call GsbSetImportCountText(lngDlCount, frmDllCommon.mlngDataCnt)
            Next
            ' Clear empties the old table object before mhashImage is pointed at hashTmp.
            frmDllCommon.mhashImage.Clear()
            frmDllCommon.mhashImage = hashTmp
            Call GsbImportProgress(100, 100)
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''************************************************************************************************
    '' プロシージャ名 : MfnWriteJvDownLoadFile(ByVal pePtn As mePattern) As Boolean
    '' 機能　名　称 : 画像DB登録処理
    '' 機能　概　要 : ダウンロードが成功した画像ファイルをDBに登録する
    '' <param name="pePtn">In:処理区分　Fukuなら勝負服　Courseならコース画像</param>
    ''************************************************************************************************
    Private Function MfnWriteJvDownLoadFile(ByVal pePtn As frmDllCommon.mePattern) As Boolean
        ' Second pass over mhashImage. Each entry whose result is 0 or -1 is turned into a 60-byte
        ' name plus the image bytes and written to the image table with DataWrite. A False from
        ' DataWrite ends the pass, and rows written before it stay in the table. The import bar
        ' counts items against mlngDataCnt.
        Dim strTableName As String = ""
        Dim bytBinData() As Byte = Nothing
        Dim lngDLcount As Long = 0
        Dim stcImage As frmDllCommon.stcImage = Nothing
        Dim strSearchKey As String
        Dim strDataSpace As String = ""

        Try
            If pePtn = frmDllCommon.mePattern.Fuku Then
                strTableName = clsFUKU_IMG.gstrTNM_FukuImg
            Else
                strTableName = clsCOURSE_IMG.gstrTNM_CourseImg
            End If

            GsbSetImportProgressTitle("ファイル作成中（２／２）")
            '進捗バーの設定
            GsbSetImportProgressInit(100)

            lngDLcount = 0

            'DL成功した物すべてのデータが対象
            For Each strSearchKey In frmDllCommon.mhashImage.Keys()
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcImage = frmDllCommon.mhashImage(strSearchKey)

                ' MfnGetBinaryData either returns True or throws. An image file that
                ' Image.FromFile cannot load therefore ends the whole pass with an exception
                ' rather than skipping that entry.
                If stcImage.intDownLoadResult = 0 Or stcImage.intDownLoadResult = -1 Then
                    '画像ファイルからDB登録データの作成を行う
                    If MfnGetBinaryData(stcImage, bytBinData) Then
                        'バイナリデータ登録
                        If Not clsDbCreate.gBriraRen.DataWrite(strTableName, bytBinData, True, "") Then
                            Return False
                        End If
                    End If
                End If
                lngDLcount = lngDLcount + 1
                '件数ステータスバー処理
                Call GsbImportProgress(lngDLcount, frmDllCommon.mlngDataCnt)
                Call GsbSetImportCountText(lngDLcount, frmDllCommon.mlngDataCnt)

            Next

            Call GsbImportProgress(100, 100)
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''************************************************************************************************
    '' プロシージャ名 : MfnGetBinaryData(ByVal pstcImage As stcImage, ByRef pbytData() As Byte) As Boolean
    '' 機能　名　称 : 画像をDB登録可能データに変換
    '' 機能　概　要 : 画像名（60バイト固定）と画像ファイルのバイナリを連結したデータを作成する
    '' <param name="pstcImage">In:構造体　変換対象画像名称/パス等</param>
    '' <param name="pbytData">Out:変換後作成データバイト形式　</param>
    ''************************************************************************************************

    Private Function MfnGetBinaryData(ByVal pstcImage As frmDllCommon.stcImage, ByRef pbytData() As Byte) As Boolean
        ' Builds one database row as bytes. The name, encoded in code page 932, fills the first 60
        ' bytes padded with spaces, and the ImageConverter bytes follow from offset 60. The image
        ' loaded with Image.FromFile is disposed in Finally, which releases its file so
        ' msbImageFileDelete can remove it.
        Dim blnRet As Boolean = False
        Dim btyName() As Byte
        Dim bytImage As Byte()
        Dim image As System.Drawing.Image = Nothing
        Dim ima As System.Drawing.ImageConverter = Nothing

        Dim intI As Integer = 0

        Try
            '名前変換
            btyName = System.Text.Encoding.GetEncoding(932).GetBytes(pstcImage.strName)

            'ファイルパスからImageデータ作成
            image = System.Drawing.Image.FromFile(Path.GetFullPath(pstcImage.strFullFilePath))
            ima = New System.Drawing.ImageConverter

            'Imageデータをバイト配列に変換
            bytImage = ima.ConvertTo(image, GetType(Byte()))

            'ゼロクリア
            pbytData = Nothing
            ' The first ReDim creates 61 elements, so the second sizes the array at 61 + image
            ' length. Example: a 1000-byte image gives 1061 bytes, with the name at 0 to 59, the
            ' image at 60 to 1059, and the last byte left at 0.
            ReDim pbytData(60)
            ReDim pbytData(pbytData.Length + bytImage.Length - 1)
            For intI = 0 To pbytData.Length - 1
                pbytData(intI) = 0
            Next

            '画像項目名登録
            For intI = 0 To btyName.Length - 1
                pbytData(intI) = btyName(intI)
            Next

            '名前は固定長のため不足分を空白で埋める
            For intI = btyName.Length To 59
                ' Pads from the end of the encoded name up to byte 59. Example: a 10-byte name
                ' gets spaces in bytes 10 to 59.
                pbytData(intI) = Asc(" ")
            Next

            '画像データ登録
            For intI = 0 To bytImage.Length - 1
                pbytData(60 + intI) = bytImage(intI)
            Next

            blnRet = True

            Return blnRet

        Catch ex As Exception

            Throw ex

        Finally
            bytImage = Nothing
            ima = Nothing
            If image IsNot Nothing Then
                image.Dispose()
            End If
            image = Nothing
            btyName = Nothing
        End Try
    End Function

    ''************************************************************************************************
    '' プロシージャ名 : msbImageFileDelete
    '' 機能　名　称 : 画像フォルダー配下削除
    '' 機能　概　要 : 画像保存フォルダの配下のファイルを削除する
    '' 　　　　　　　フォルダやサブフォルダは削除せず、ファイル削除のみ
    ''                削除に失敗した場合はコンソールに出力する。
    ''************************************************************************************************

    Private Sub msbImageFileDelete()
        ' Deletes the files directly inside the save folder. Subfolders and their contents stay,
        ' because GetFiles without a search option lists only the top level. A failed delete is
        ' written to the console and the loop moves on, so one locked file does not stop the
        ' others.
        Dim fs As System.IO.FileStream = Nothing
        Dim FilePaths() As String = Nothing
        Dim lngCnt As Long = 0

        Try
            If System.IO.Directory.Exists(frmDllCommon.mstrImageSavePath) = True Then

                ' ファイル一覧を取得する
                ' 結果を配列に格納する
                For Each strPath As String In _
                                System.IO.Directory.GetFiles(frmDllCommon.mstrImageSavePath)

                    ReDim Preserve FilePaths(lngCnt)
                    FilePaths(lngCnt) = strPath
                    lngCnt = lngCnt + 1

                Next

                If lngCnt <= 0 Then
                    '削除対象データがなし
                    Exit Sub

                End If

                For lngCnt = 0 To FilePaths.Length - 1
                    If FilePaths(lngCnt).Trim <> "" Then
                        If System.IO.File.Exists(FilePaths(lngCnt).Trim) Then
                            Try
                                System.IO.File.Delete(FilePaths(lngCnt).Trim)
                            Catch ex As Exception
                                System.Console.WriteLine("削除不可ファイル：" & lngCnt & " 件目" & FilePaths(lngCnt))

                            End Try

                        End If

                    End If
                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : msbFukuGcCollect
    '' 機能　名　称 : 勝負服画像ガーベッジコレクト処理
    '' 機能　概　要 : 勝負服画像テーブルの最適化を行う
    ''************************************************************************************************

    Private Sub msbFukuGcCollect()
        ' Compacts the silks image table after an image run. A failure is only passed to
        ' gGalnoLio.GsbErr and does not change gblnGetImageFile's result.
        Try
            If clsDbCreate.gBriraRen.TableGarbageCollection(clsFUKU_IMG.gstrTNM_FukuImg) = False Then
                clsDbCreate.gGalnoLio.GsbErr("勝負服画像の最適化に失敗しました。")

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : msbCourseGcCollect
    '' 機能　名　称 : コース画像ガーベッジコレクト処理
    '' 機能　概　要 : コース画像テーブルの最適化を行う
    ''************************************************************************************************

    Private Sub msbCourseGcCollect()
        Try
            ' Same as msbFukuGcCollect, for the course image table.
            If clsDbCreate.gBriraRen.TableGarbageCollection(clsCOURSE_IMG.gstrTNM_CourseImg) = False Then
                clsDbCreate.gGalnoLio.GsbErr("コース画像の最適化に失敗しました。")

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''************************************************************************************************
    '' プロシージャ名 : JV-Data読込
    '' 機能　名　称 : JV-Data読込
    '' 機能　概　要 : データをJV－Linkから読込む。
    ''                 データの読込区分（通常・今週・セットアップ）指定はpbgwExec (パラメータ）で行う
    '' <param name="pbgwExec">In :通常・今週・セットアップの区分値</param>
    '' <param name="PlngResult">Out :処理結果</param>
    ''************************************************************************************************

    Private Function MfnGetJvData(ByVal pbgwExec As gebgwExec, _
                                  ByRef PlngResult As Long _
                                  ) As Boolean
        ' Picks the read type and which data kinds are switched on, then runs MfnJvDataReadBgw and
        ' logs start, end and elapsed seconds. Normal and setup switch on the same ten kinds and
        ' differ only in read type. Any other value is treated as this-week, which switches on
        ' five kinds, TCOV and RCOV among them.
        Dim blnRtn As Boolean = False
        Dim dtmStart As DateTime = Now
        Dim dtmEnd As DateTime = Nothing
        Dim strWork As String = ""

        Dim eReadShubetu As frmDllCommon.geReadType
        Dim stcDataShubetuId As frmDllCommon.gstcDataShubetuId
        Dim strMessage As String = ""
        '読み込み
        Try

            stcDataShubetuId.Init()

            If pbgwExec = gebgwExec.JvDataNormal Then
                strMessage = "通常"

                stcDataShubetuId.eTOKU = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eRACE = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eDIFF = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eBLOD = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eHOYU = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eCOMM = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eSNAP = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eYSCH = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eHOSE = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eMING = frmDllCommon.geReadKbn.ReadOn

                eReadShubetu = frmDllCommon.geReadType.ReadTypeNormal
            ElseIf pbgwExec = gebgwExec.JvDataSetUp Then
                strMessage = "セットアップ "
                stcDataShubetuId.eTOKU = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eRACE = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eDIFF = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eBLOD = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eHOYU = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eCOMM = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eSNAP = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eYSCH = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eHOSE = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eMING = frmDllCommon.geReadKbn.ReadOn

                eReadShubetu = frmDllCommon.geReadType.ReadTypeSetUp
            Else
                strMessage = "今週"

                stcDataShubetuId.eTOKU = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eRACE = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eTCOV = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eSNAP = frmDllCommon.geReadKbn.ReadOn
                stcDataShubetuId.eRCOV = frmDllCommon.geReadKbn.ReadOn

                eReadShubetu = frmDllCommon.geReadType.ReadTypeThisWeek
            End If
            GsbSetTxtOut("JV-Data読み込み（" + strMessage + "）" & vbCrLf)

            GsbSetTxtOut("データ設定開始時間：" & dtmStart & vbCrLf)
            'データ設定
            If MfnJvDataReadBgw(eReadShubetu, _
                            stcDataShubetuId, _
                             PlngResult) Then
                '成功
                PlngResult = 0
            End If

            '経過時間
            dtmEnd = Now
            strWork = strWork & DateDiff(DateInterval.Second, dtmStart, dtmEnd) & "秒"
            GsbSetTxtOut("データ設定終了時間：" & dtmEnd & vbCrLf)
            GsbSetTxtOut("経過時間：" & strWork & vbCrLf)

            ' A True from MfnJvDataReadBgw has already set PlngResult to 0, so this one check
            ' decides the return for both outcomes. After a False, the callee's code stays in
            ' PlngResult for DoWork.
            If PlngResult = 0 Then
                '成功
                blnRtn = True
            End If

            Return blnRtn

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''************************************************************************************************
    '' プロシージャ名 : mfnAllTableGcCollect
    '' 機能　名　称 : 全テーブルGarbageCollection処理　
    '' 機能　概　要 : 全テーブルの最適化を行う
    ''************************************************************************************************
    Private Function mfnAllTableGcCollect() As Boolean
        ' Gets every table name from BriraRen and runs TableGarbageCollection on each in turn,
        ' stopping at the first failure or cancel. The download bar only marks that the names were
        ' fetched; the import bar counts tables.
        Dim lngCounter As Long = 0
        Dim AryTables() As String = Nothing


        Try

            GsbSetDownLoadProgressTitle("テーブル名取得")
            GsbSetImportProgressTitle("最適化中")
            '進捗バーの設定
            GsbSetDownLoadProgressInit(100)
            GsbSetImportProgressInit(100)

            'テーブル名を取得
            If Not clsDbCreate.gBriraRen.TableNameGet(AryTables) Then
                clsDbCreate.gGalnoLio.GsbErr("全テーブル名の取得に失敗しました。")
                Return False
            End If

            Call GsbDownLoadProgress(100, 100)

            '進捗バーの設定
            GsbSetImportProgressInit(AryTables.Length)

            ' Example with 12 tables: the import bar Maximum is 12, and after the k-th table
            ' GsbImportProgress(k, 12) shows k. If table 5 fails, its name is logged and the
            ' function returns False with 4 tables done, which DoWork turns into result 1.
            For lngCounter = 0 To AryTables.Length - 1
                If Me.BackgroundWorker1.CancellationPending Then

                    Return False
                End If

                'テーブル単位のガーベッジコレクトを行う
                If Not clsDbCreate.gBriraRen.TableGarbageCollection(AryTables(lngCounter)) Then
                    'テーブルの最適化に失敗した場合
                    clsDbCreate.gGalnoLio.GsbErr( _
                                    AryTables(lngCounter) & _
                                    "テーブルの最適化に失敗しました。")
                    Return False

                End If
                '件数ステータスバー処理
                Call GsbImportProgress(lngCounter + 1, AryTables.Length)
                Call GsbSetImportCountText(lngCounter + 1, AryTables.Length)

            Next

            Call GsbImportProgress(100, 100)

            ' A cancel that arrives after the last table still makes the whole run count as
            ' cancelled.
            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on each exit, including failure and cancel, and fills the import bar. It is
            ' skipped only when TableNameGet left AryTables as Nothing.
            If AryTables IsNot Nothing Then Call GsbImportProgress(AryTables.Length, AryTables.Length)
        End Try

    End Function

#End Region

End Class
