' Runs a JV-Link realtime ("速報") import on a BackgroundWorker and writes the received records into
' the database through clsDbCreate and frmDllCommon helpers. Before the form is shown, the caller
' sets DbPath, JvLinkSID, SokuhouKey and SokuhouKubun; Form1_Load checks them, and
' btnExecute_Click passes the chosen mode to msbSokuhouDataExecute, which starts the worker.
' DoWork calls MfnGetJvDataSokuhou and then MfnJvDataSokuhouReadBgw. For each data spec, that
' method opens the stream with mfnJvDataSokuhouDownLoadBgw and drains it with
' mfnJvDataSokuhouToDataBaseBgw; in the date mode, a second pass repeats this for each race key
' collected in mhashRaceKey. Status travels back as a numeric result plus mstcJvErrInfo, which
' RunWorkerCompleted turns into a message, while the Gsb methods move UI updates and JVRead calls
' from the worker onto the UI thread.
Imports JvLinkConnect.frmDllCommon
Imports System.ComponentModel

Public Class frmJvLinkSokuhouDll

    ''' <summary>
    ''' Guards closing: FormClosing cancels a user close while this is False, so every code path
    ''' that means to close the form sets it to True first.
    ''' </summary>
    Private mblnFormCloseFlg As Boolean = False

    'レース単位の速報（単勝～三連単）を受信するためのレースキー件数の保持変数
    Private mlngRaceKeyDataCnt As Long = 0

    'レース単位の速報（単勝～三連単）を受信するためのレースキーの保持用Hash
    Private mhashRaceKey As New Hashtable

    ''' <summary>
    ''' キャンセルフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnCancel As Boolean = False

#Region "定数定義"

#End Region

#Region "変数定義"

    ''' <summary>
    ''' 処理区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gebgwExec
        ''' <summary>
        '''  速報（開催日系データ）
        ''' </summary>
        ''' <remarks></remarks>
        JvDataSokuhouDate = 0

        ''' <summary>
        '''  速報（レース毎系データ）
        ''' </summary>
        ''' <remarks></remarks>
        JvDataSokuhouRace = 1

        ''' <summary>
        '''  速報（オッズ系データ）
        ''' </summary>
        ''' <remarks></remarks>
        JvDataSokuhouOdds = 2
    End Enum
    'JV速報系処理情報
    Private mbgwExec As gebgwExec

    ''' <summary>
    ''' 例外を保持する（thread実行時の例外のやり取り用）
    ''' </summary>
    ''' <remarks></remarks>
    Private mException As System.Exception = Nothing

    ''' <summary>
    ''' 速報キー（COM呼び出し用変数）
    ''' </summary>
    ''' <remarks></remarks>
    Private mstrSokuhouKey As String = ""

    '''<summary>
    '''フォームアクティブフラグ（JvLinkTestからの呼び出し用変数）
    '''</summary>
    Private mblnFormActive As Boolean = False

    '''<summary>
    '''速報処理区分用変数
    '''</summary>
    Private mbgwMotoExec As gebgwExec

    '''<summary>
    '''自動速報受信フラグ用変数
    '''</summary>
    Private mblnAutoSokuhou As Boolean = False

#Region "delegate宣言（スレッドの競合回避）"
    'delegateオブジェクトの設定
    Delegate Sub GsbSetTxtOutDelegate(PstrValue As String)
    ''' <summary>
    ''' Each delegate instance in this region is bound to the Gsb method of the same name; that
    ''' method passes it to Me.Invoke to run itself again on the UI thread when it is called from
    ''' the worker.
    ''' </summary>
    Dim TxtOutDelegate As New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)

    Delegate Sub GsbSetDownLoadCountTextDelegate(PintValue As Integer, PintMaxValue As Integer)
    ''' <summary>
    ''' Used by GsbSetDownLoadCountText, which both the worker loops and the UI-thread handlers
    ''' call.
    ''' </summary>
    Dim DownLoadCountTextDelegate As New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText)

    Delegate Sub GsbSetDownLoadProgressTitleDelegate(PstrText As String)
    Dim DownLoadProgressTitleDelegate As New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle)

    Delegate Sub GsbSetDownLoadProgressInitDelegate(PintMaxValue As Integer)
    Dim DownLoadProgressInitDelegate As New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit)

    Delegate Sub GsbDownLoadProgressDelegate(PintValue As Integer, PintMaxValue As Integer)
    ''' <summary>
    ''' Used by GsbDownLoadProgress; the two integers are the current step and the step count, which
    ''' the method scales to the bar.
    ''' </summary>
    Dim DownLoadProgressDelegate As New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress)

    Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
    ''' <summary>
    ''' The ByRef signature matches GsbJvLinkJvRead, so Invoke can write JVRead's buffer, size, file
    ''' name and result back into the argument array.
    ''' </summary>
    Dim JvLinkJvReadDelegate As New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)

    Delegate Sub GsbThisFormCloseDelegate()
    ''' <summary>
    ''' Used by GsbThisFormClose when RunWorkerCompleted closes the form in the race and odds modes.
    ''' </summary>
    Dim ThisFormClose As New GsbThisFormCloseDelegate(AddressOf GsbThisFormClose)

    Delegate Sub GsbButtonEnabledDelegate()
    ''' <summary>
    ''' GsbButtonEnabled puts the controls into the running state; GsbButtonUnEnabled below restores
    ''' the idle state.
    ''' </summary>
    Dim ButtonEnabled As New GsbButtonEnabledDelegate(AddressOf GsbButtonEnabled)

    Delegate Sub GsbButtonUnEnabledDelegate()
    Dim ButtonUnEnabled As New GsbButtonUnEnabledDelegate(AddressOf GsbButtonUnEnabled)
#End Region

#End Region

#Region "フォームモジュール"

#Region "プロパティセット"

    '''<summary>
    '''データベースの保存先パスプロパティ設定
    '''</summary>
    '''<value>データベースの保存先パス</value>
    ''' <remarks></remarks>
    Public Property DbPath() As String
        'Get
        Get
            ' The path is kept in frmDllCommon rather than on this instance, so Form1_Load,
            ' GfnDatabaseCheck, GfnDatabaseConvert and clsDbCreate.GsbSetDatabasePath all read the
            ' value set here.
            Return frmDllCommon.mstrDbPath
        End Get
        'Set
        Set(ByVal value As String)
            ' Set this before the form loads; Form1_Load closes the form when the trimmed value is
            ' empty or the directory does not exist.
            frmDllCommon.mstrDbPath = value
        End Set
    End Property

    '''<summary>
    '''JV-Endで取得したsidプロパティ設定
    '''</summary>
    '''<value>JV-Endで取得したsid</value>
    ''' <remarks></remarks>
    Public WriteOnly Property JvLinkSID() As String
        Set(ByVal Value As String)
            ' Stored in frmDllCommon; gfnJvInit passes it to JVInit, and both Form1_Load and
            ' MfnJvDataSokuhouReadBgw refuse to run when it is blank.
            frmDllCommon.mstrJvLinkSid = Value
        End Set
    End Property

    '''<summary>
    '''JV-Data処理結果プロパティ設定
    '''</summary>
    '''<value>True:成功、False:失敗、または未実行</value>
    ''' <remarks></remarks>
    Public ReadOnly Property DownLoadExecuteResult() As Boolean
        Get
            ' Form1_Load and btnExecute_Click reset this to False, and only RunWorkerCompleted
            ' sets it to True, when the worker's result is 0, so it reflects the most recent run
            ' only.
            Return frmDllCommon.mblnDlExecuteFlg
        End Get
    End Property

    '''<summary>
    '''AmsDbのエラーコードを取得するプロパティ設定
    '''</summary>
    '''<value>あり得ない値</value>
    Public ReadOnly Property DbAmsErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            ' The error code, message, name, version and application-name properties below all
            ' read values held by clsDbCreate, so they describe the shared database object, not
            ' this form.
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property

    '''<summary>
    '''AmsDbのエラーメッセージを取得するプロパティ設定
    '''</summary>
    '''<value></value>
    Public ReadOnly Property DbAmsErrMessage() As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property

    '''<summary>
    '''BriraRen.BriraRenDivのNameを取得するプロパティ設定
    '''</summary>
    '''<value></value>
    Public ReadOnly Property DbName() As String
        Get
            Return clsDbCreate.GsbBriraRenName
        End Get
    End Property

    '''<summary>
    '''BriraRen.BriraRenDivのVesionを取得するプロパティ設定
    '''</summary>
    '''<value>1.0.0.0</value>
    Public ReadOnly Property DbVersion() As String
        Get
            Return clsDbCreate.GsbBriraRenVersion
        End Get
    End Property

    '''<summary>
    '''BriraRen.BriraRenDivのAplNameを取得するプロパティ設定
    '''</summary>
    '''<value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property DbAplName() As String
        Get
            Return clsDbCreate.GsbAmsAplName
        End Get
    End Property

    '''<summary>
    '''BriraRen.BriraRenDivのSystemNameを取得するプロパティ設定
    '''</summary>
    '''<value>楽勝のシミュレータ</value>
    ''' <remarks>プロパティ用</remarks>
    Public ReadOnly Property DbSystemName() As String
        Get
            Return clsDbCreate.GstrSystemName
        End Get
    End Property

#Region "JvLinkSokuhou、JvLinkRace、Odds共通"

    '''<summary>
    '''速報キーの設定
    '''</summary>
    '''<value>速報キー（JV-LinkのDTにて可変な値）</value>
    ''' <remarks>JvLinkSokuhou、JvLinkRace、Odds共通の引数</remarks>
    Public WriteOnly Property SokuhouKey() As String
        Set(ByVal value As String)
            ' Used as the JVRTOpen key. Form1_Load requires it to be non-blank; in the date mode
            ' it only seeds the date picker, and the picker's value replaces it when the import
            ' runs.
            mstrSokuhouKey = value
        End Set
    End Property

    '''<summary>
    '''速報処理区分
    '''</summary>
    '''<value>開催日・レース毎・オッズ</value>
    ''' <remarks>JvLinkSokuhou、JvLinkRace、Odds共通の引数</remarks>
    Public WriteOnly Property SokuhouKubun() As gebgwExec
        Set(ByVal value As gebgwExec)
            ' Form1_Load reads this to lay out the form, and btnExecute_Click reads it as the mode
            ' to run; it is copied into mbgwExec only when a run starts.
            mbgwMotoExec = value
        End Set
    End Property

    '''<summary>
    '''JV-Linkバージョン（速報Form電波時点のバージョンを表示）
    '''</summary>
    '''<value>あり得ない値</value>
    ''' <remarks>JvLinkSokuhou、JvLinkRace、Odds共通の引数</remarks>
    Public ReadOnly Property JvLinkVersion() As String
        Get
            ' Form1_Load compares this string against "0450" to decide whether to show the
            ' formatted version or a warning.
            Return AxJVLink1.m_JVLinkVersion
        End Get
    End Property

#End Region

#Region "JvLinkSokuhou用"

    '''<summary>
    '''自動速報受信フラグ
    '''</summary>
    '''<value>True:自動受信中、False:非受信中</value>
    ''' <remarks>速報Form初期起動時に、既に速報を自動受信している場合True、それ以外はFalseを返すプロパティ</remarks>
    Public Property AutoSokuhou() As Boolean
        'Get
        Get
            ' The getter refreshes the field from the check box, so it reports what the user
            ' currently sees, not the last value set.
            If Me.chkAutoSokuhou.Checked Then
                mblnAutoSokuhou = True
            Else
                mblnAutoSokuhou = False
            End If
            Return mblnAutoSokuhou
        End Get
        'Set
        Set(ByVal value As Boolean)
            ' The field also keeps the value when it is set before the form loads, so Form1_Load
            ' can apply it to the check box.
            mblnAutoSokuhou = value
            If mblnAutoSokuhou Then
                Me.chkAutoSokuhou.Checked = True
            Else
                Me.chkAutoSokuhou.Checked = False
            End If
        End Set
    End Property

#End Region

#End Region

    '''<summary>
    '''フォームクローズイベント
    '''</summary>
    ''' <remarks>
    '''処理内容：
    '''①Disposeメソッドを実行する。
    '''</remarks>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stops the JV-Link event watch that gfnJvInit(True) may have started and disposes the
        ' control; exceptions here are only shown as a message.
        Try
            Dim intResult As Integer = 0

            '速報データは常に更新される為。
            intResult = AxJVLink1.JVWatchEventClose()

            '②AxJVLink1のDisposeメソッドを実行する。
            Me.AxJVLink1.Dispose()
            AxJVLink1 = Nothing
        Catch ex As Exception
            ' Errors during teardown are reported and not rethrown, so the closed event handler
            ' ends normally.
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    '''<summary>
    '''ユーザーエンドイベント
    '''</summary>
    ''' <remarks>
    '''処理内容：
    '''①ユーザーがフォームを閉じようとしていれば、②に進む。
    '''②フォームクローズフラグがFalseか？
    '''　「True」の場合、処理を抜ける。
    '''　「False」の場合、③に進む。
    '''③e.Cancel = True とすることで、フォームのクローズをキャンセルする。
    '''</remarks>
    Private Sub frmJvLinkSokuhouDll_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only CloseReason.UserClosing is blocked; this covers both the window's close box and
        ' Me.Close() calls, while system shutdown and task-manager ends pass through unblocked.
        Try
            'タスクマネージャーや、システム終了等で強制的に終了した場合は無視する

            '①ユーザーがフォームを閉じようとしていれば、②に進む。
            If (e.CloseReason = CloseReason.UserClosing) Then
                '②フォームクローズフラグがfalseか？
                If Not mblnFormCloseFlg Then
                    '「True」の場合、処理を抜ける。
                    '「False」の場合、③に進む。
                    '③e.Cancel = True とすることで、フォームのクローズをキャンセルする。
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ' A failure here leaves e.Cancel as it was at that point.
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    '''<summary>
    '''初期起動処理
    '''</summary>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checks the caller-supplied settings in order and stops at the first failure (empty path,
        ' missing directory, empty SID, empty SokuhouKey); each failure shows a warning and closes
        ' the form with the close flag set.
        Dim strVersion As String = ""

        Try
            frmDllCommon.JvLinkDll = New frmJvLinkSokuhouDll

            frmDllCommon.BackgroundWorker = Me.BackgroundWorker1

            If frmDllCommon.mstrDbPath.Trim = "" Then
                ' The flag must be set before Me.Close(), otherwise FormClosing would see
                ' UserClosing and cancel the close.
                clsJvCommon.gMessageExclamationShow("保存先の指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' The trimmed path must name an existing directory; a path to a file fails this check.
            If System.IO.Directory.Exists(frmDllCommon.mstrDbPath.Trim) = False Then
                clsJvCommon.gMessageExclamationShow("保存先が存在しません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' The same SID check is repeated in MfnJvDataSokuhouReadBgw, which returns result 2
            ' when it fails.
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                clsJvCommon.gMessageExclamationShow("ＳＩＤの指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' The key only has to be non-blank here; its format matters only in the date mode,
            ' where MsbChkKaisaiDate parses it.
            If mstrSokuhouKey.Trim = "" Then
                clsJvCommon.gMessageExclamationShow("速報キーの指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' The date mode shows the date picker and fills it from the key. The race and odds
            ' modes hide it and set it to today, because only the date mode reads the picker when
            ' it builds the key.
            Select Case mbgwMotoExec
                Case gebgwExec.JvDataSokuhouDate
                    '速報（開催日系データ）
                    Me.lblKaisaiDate.Visible = True
                    Me.txtKaisaiData.Visible = True

                    ' A key that is not 8 characters long, or that IsDate rejects, leaves today's
                    ' date in the picker.
                    Call MsbChkKaisaiDate(mstrSokuhouKey)

                Case gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds
                    '速報（レース毎・オッズ系データ）
                    Me.lblKaisaiDate.Visible = False
                    Me.txtKaisaiData.Visible = False

                    ' Sets the hidden picker to today's date with no time part.
                    Me.txtKaisaiData.Value = New Date(Now.Year, Now.Month, Now.Day)

                Case Else
                    clsJvCommon.gMessageExclamationShow("処理区分の指定がありません。", "警告")
                    Me.Close()
            End Select

            'スタートアップにてデータベース生成処理を呼び出しているが、
            'データベース作成の品番が決定した暁にはシンボリックで生成されます。
            Call clsDbCreate.GsbSetDatabasePath(frmDllCommon.mstrDbPath)

            mblnCancel = False
            ' A freshly loaded form has no recorded success, so DownLoadExecuteResult reads False
            ' until a run finishes with result 0.
            frmDllCommon.mblnDlExecuteFlg = False

            '進捗関連クリア
            Call mProgressMaxValueTextClear()

            'JV-Linkバージョンチェック
            strVersion = Me.JvLinkVersion()

            ' This is a string comparison, so it assumes a four-digit version. For "0452" the
            ' label reads 4.5.2: the first two characters give 4, the third gives 5 and the last
            ' gives 2.
            If strVersion >= "0450" Then
                Me.lblVersion.Text = "JV-Linkバージョン　" & _
                                    Integer.Parse(strVersion.Substring(0, 2)).ToString & "." & _
                                    Integer.Parse(strVersion.Substring(2, 1)).ToString & "." & _
                                    Integer.Parse(strVersion.Substring(strVersion.Length - 1, 1)).ToString
            Else
                Me.lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
            End If

            ' Applies the value set through AutoSokuhou before the form was shown.
            If mblnAutoSokuhou Then
                'JvLinkSokuhouにて呼び出し時、既に自動受信中の場合は、Trueを設定する。
                Me.chkAutoSokuhou.Checked = True
            Else
                'JvLinkSokuhouにて呼び出し時、速報受信中でない場合は、Falseを設定する。
                Me.chkAutoSokuhou.Checked = False
            End If

        Catch ex As Exception
            'エラーメッセージ出力後、処理を終了する。
            clsJvCommon.gExceptionMessage(ex)
            Me.Close()
        End Try
    End Sub

#Region "ボタンイベント"

    '''<summary>
    '''実行ボタンクリックイベント
    '''</summary>
    ''' <remarks></remarks>
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        ' Asks for confirmation, resets the cancel flag, the success flag and the counter label,
        ' and then starts the worker in the mode given by SokuhouKubun.
        Try
            '0:実行するか確認
            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（速報）を実行しますか？", "確認") = MsgBoxResult.No Then Exit Sub

            mblnCancel = False
            ' Clearing the flag before the run means a cancelled or failed run leaves
            ' DownLoadExecuteResult False.
            frmDllCommon.mblnDlExecuteFlg = False

            '進捗関連クリア
            Call mProgressMaxValueTextClear()

            '2:速報処理実行
            Call msbSokuhouDataExecute(mbgwMotoExec)

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    '''<summary>
    '''ダウンロード中止ボタンクリック時の処理
    '''</summary>
    ''' <remarks></remarks>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Try
            ' The button's caption doubles as state: "閉じる" (set by GsbButtonUnEnabled while idle)
            ' closes the form, and "キャンセル" (set by GsbButtonEnabled during a run) requests
            ' cancellation.
            mblnFormCloseFlg = False

            'ダウンロード中ではない場合、Formを終了する。
            If Me.btnEnd.Text = "閉じる" Then
                ' The flag must be True before Close so that FormClosing lets this user close
                ' through.
                mblnFormCloseFlg = True
                Me.Close()
            Else
                ' Setting mblnCancel before CancelAsync makes MfnJvDataSokuhouReadBgw skip the
                ' index sort; the worker itself stops at its next CancellationPending check.
                mblnCancel = True

                '中止指示
                Me.BackgroundWorker1.CancelAsync()
            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
#End Region

    '''<summary>
    '''データベースファイルの存在チェックを行う
    '''データベースファイルの存在・エラーステータス・オープンステタスなど
    '''@@自動でチェックする
    '''</summary>
    '''<value></value>
    '''<returns>True:取り込み失敗、False：取り込み成功</returns>
    ''' <remarks>存在しない場合、Falseを返す</remarks>
    Public Function GfnDatabaseCheck() As Boolean
        Try
            ' Passes the shared database path to clsDbCreate and returns its result unchanged;
            ' exceptions go back to the caller.
            GfnDatabaseCheck = clsDbCreate.GfnDatabaseCheck(frmDllCommon.mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    '''データベースファイルの変換を行う
    '''※基本はAMSで行います。
    '''通常使用しない機能です。
    '''</summary>
    '''<param name="pstrVersion">[IN] 変換したいデータベースのバージョン</param>
    '''<value></value>
    '''<returns>True:変換成功、False：変換失敗</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseConvert(Optional ByVal pstrVersion As String = "") As Boolean
        Try
            ' Forwards to clsDbCreate in the same way as GfnDatabaseCheck; an empty version string
            ' is passed when the caller omits one.
            GfnDatabaseConvert = clsDbCreate.GfnDatabaseConvert(pstrVersion, frmDllCommon.mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    '''JVInit、JVWatchEventの初期化処理
    '''</summary>
    ''' <param name="pblnReceive">True:お知らせを受信する Flase:受信しない</param>
    ''' <value></value>
    ''' <returns>True:初期化成功、False：失敗</returns>
    ''' <remarks></remarks>
    Public Function gfnJvInit(ByVal pblnReceive As Boolean) As Boolean
        ' On failure, the return code, method name and title are stored in mstcJvErrInfo so the -1
        ' branch of RunWorkerCompleted can show them; MfnJvDataSokuhouReadBgw turns a False result
        ' into result -1.
        Dim intResult As Integer = 0

        Try
            'JVInit
            intResult = AxJVLink1.JVInit(frmDllCommon.mstrJvLinkSid)
            If intResult <> 0 Then
                'JVInitがエラーの場合、エラーコード・エラーメソッド名・エラータイトルを設定する
                mstcJvErrInfo.lngReutrnCode = intResult
                mstcJvErrInfo.strMethodName = "JVInit"
                mstcJvErrInfo.strTitle = "JVInitエラー"
                GsbSetTxtOut("JVInitエラー：" & intResult & vbCrLf)
                Return False
            End If

            ' The worker's own run passes False, so the event watch starts only when another
            ' caller asks for it; FormClosed closes the watch in either case.
            If pblnReceive Then
                'お知らせの受信が必要ならJVWatchEventを呼び出す
                intResult = AxJVLink1.JVWatchEvent()
                If intResult <> 0 Then
                    'JVWatchEventがエラーの場合、エラーコード・エラーメソッド名・エラータイトルを設定する
                    mstcJvErrInfo.lngReutrnCode = intResult
                    mstcJvErrInfo.strMethodName = "JVWatchEvent"
                    mstcJvErrInfo.strTitle = "JVWatchEventエラー"
                    GsbSetTxtOut("JVWatchEventエラー：" & intResult & vbCrLf)
                    Return False
                End If
            End If

            ' True is returned only after JVInit succeeds and, when requested, JVWatchEvent also
            ' succeeds.
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    '''速報データの取得処理（Class以外で実行可）
    '''</summary>
    ''' <param name="pegwExec">[IN]実行処理内容</param>
    '''<remarks></remarks>
    Private Sub msbSokuhouDataExecute(ByVal pegwExec As gebgwExec)
        Try
            ' The worker and the completion handler both read mbgwExec, and it is set before
            ' RunWorkerAsync so the worker does not see the previous run's mode.
            mbgwExec = pegwExec

            ' Despite its name, GsbButtonEnabled disables the date picker and the Execute button
            ' and turns btnEnd into the cancel button.
            Call Me.GsbButtonEnabled()
            'BackgroundWorker処理開始
            Call Me.BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    '''JV-Data読み込み処理（速報）（别スレッド）
    '''データベースにインサートを行います。
    '''</summary>
    ''' <param name="pintReadType">[IN]読み込み区分</param>
    ''' <param name="PlngResult">[OUT]処理結果（0:成功、1～:エラー・詳細はmstcJvErrInfoに詳細を格納）</param>
    ''' <value></value>
    ''' <returns>処理実行結果　True:実行成功　False:実行失敗</returns>
    ''' <remarks></remarks>
    Private Function MfnJvDataSokuhouReadBgw(ByVal pintReadType As geReadType, ByRef PlngResult As Long) As Boolean
        ' Runs on the worker thread in up to two phases: first every data spec of the mode, then,
        ' in the date mode only, one spec per collected race key. It returns whether any open
        ' produced data, and PlngResult holds the last status code.
        Dim strDataSpace As String = ""
        Dim blnDownLoadFlg As Boolean = False
        Dim blnDataFound As Boolean = False
        Dim strFileTimeStamp As String = ""
        Dim lngLoopCnt As Long = 0
        Dim lngLoopCnt2 As Long = 0
        ' Starts as the SokuhouKey; in the date mode it is replaced below by the date chosen in
        ' the picker.
        Dim strSokuhouKey As String = mstrSokuhouKey
        Dim strRaceKey As String = ""
        Dim ClsLocalRecord As frmDllCommon.gstcDataShubetuId

        Try
            ' RunWorkerCompleted shows result 2 as the warning asking the user to set the SID.
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                PlngResult = 2
                Return False
            End If

            ' The date mode shows "(1/2)" because it has a second, per-race phase.
            If mbgwExec = gebgwExec.JvDataSokuhouDate Then
                Call GsbSetDownLoadProgressTitle("ダウンロード（１／２）")
            Else
                Call GsbSetDownLoadProgressTitle("ダウンロード")
            End If

            ' mfnJvDataSokuhouToDataBaseBgw refills the race-key table during phase one, so it is
            ' emptied here to discard keys from an earlier run.
            mhashRaceKey.Clear()

            mlngRaceKeyDataCnt = 0

            '速報系データの件数取得
            lngLoopCnt = 1
            ' Counting pass: SetJvDataReadId is asked for index 1, 2, and so on until it returns a
            ' blank spec. With three specs it stops at index 4, which leaves lngLoopCnt2 = 3 as
            ' the progress maximum.
            lngLoopCnt2 = 0

            Do
                ' The record is reset before every lookup so that flags from the previous index do
                ' not carry over.
                ClsLocalRecord.Init()
                Select Case mbgwExec
                    Case gebgwExec.JvDataSokuhouRace
                        '速報（レース毎系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouRace, lngLoopCnt, ClsLocalRecord)
                    Case gebgwExec.JvDataSokuhouOdds
                        '速報（オッズ系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouOdds, lngLoopCnt, ClsLocalRecord)
                    Case Else
                        '速報（開催日系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouDate, lngLoopCnt, ClsLocalRecord)
                End Select

                If strDataSpace.Trim = "" Then Exit Do

                lngLoopCnt = lngLoopCnt + 1

                lngLoopCnt2 = lngLoopCnt2 + 1
            Loop

            'JV-Linkの初期化
            If (gfnJvInit(False) = False) Then
                ' Result -1 makes the completion handler show the JVInit error stored in
                ' mstcJvErrInfo.
                PlngResult = -1
                Return False
            End If

            '進捗設定
            Call GsbSetDownLoadProgressInit(lngLoopCnt2)

            ' In the date mode, the picker's date formatted as yyyyMMdd replaces the SokuhouKey
            ' for every spec in phase one.
            If mbgwExec = gebgwExec.JvDataSokuhouDate Then
                strSokuhouKey = Me.txtKaisaiData.Value.Year.ToString("0000") & Me.txtKaisaiData.Value.Month.ToString("00") & Me.txtKaisaiData.Value.Day.ToString("00")
            End If

            'データスペックの数だけ処理を繰り返す
            lngLoopCnt = 1

            ' The main pass walks the same index sequence as the counting pass, so lngLoopCnt runs
            ' from 1 to lngLoopCnt2.
            Do
                ClsLocalRecord.Init()
                Select Case mbgwExec
                    Case gebgwExec.JvDataSokuhouRace
                        '速報（レース毎系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouRace, lngLoopCnt, ClsLocalRecord)
                    Case gebgwExec.JvDataSokuhouOdds
                        '速報（オッズ系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouOdds, lngLoopCnt, ClsLocalRecord)
                    Case Else
                        '速報（開催日系データ）
                        strDataSpace = frmDllCommon.SetJvDataReadId(geJvDataReadDiv.JvDataSokuhouDate, lngLoopCnt, ClsLocalRecord)
                End Select

                ' A pending cancel is checked only between specs here; within a spec,
                ' mfnJvDataSokuhouToDataBaseBgw checks it on every read.
                If strDataSpace.Trim = "" Then Exit Do

                'Cancel時の処理
                If Me.BackgroundWorker1.CancellationPending Then Exit Do

                ' blnDownLoadFlg marks a stream opened by JVRTOpen that must be closed with
                ' JVClose, either at the end of this iteration or in Finally.
                blnDownLoadFlg = False
                ' A False return with PlngResult 5 (no data for this spec) is not fatal: the
                ' checks below stop only on -1 or lower, so the loop moves on to the next spec.
                If mfnJvDataSokuhouDownLoadBgw(pintReadType, strDataSpace, strFileTimeStamp, PlngResult, strSokuhouKey) Then
                    blnDownLoadFlg = True
                    ' blnDataFound stays True once any spec opens successfully, even if later
                    ' specs have no data.
                    blnDataFound = True

                    'データベースへ書き込み
                    If mfnJvDataSokuhouToDataBaseBgw(pintReadType, PlngResult, lngLoopCnt - 1, lngLoopCnt2) Then
                        ' The record-type counter passed to the write is zero-based (lngLoopCnt -
                        ' 1), while the progress calls below use lngLoopCnt.
                        Call Me.GsbSetTxtOut("速報系データ正常取り込み（データ種別：" & strDataSpace & "）" & vbCrLf)
                    Else
                        'Cancel時の処理
                        If Me.BackgroundWorker1.CancellationPending Then Return False
                        'mfnJvDataSokuhouToDataBase内でPlngResult=-1に設定された場合、処理を終了する。
                        If PlngResult <= -1 Then
                            Call Me.GsbSetTxtOut("速報系データ取り込み失敗（データ種別：" & strDataSpace & "）" & vbCrLf)
                            ' Exit Function leaves the return value at False, and PlngResult (-1
                            ' or -2) is the value DoWork passes to RunWorkerCompleted.
                            Exit Function
                        End If
                    End If
                Else
                    'mfnJvDataSokuhouDownLoad内でPlngResult=-1に設定された場合、処理を終了する。
                    If PlngResult <= -1 Then
                        Call Me.GsbSetTxtOut("速報系データダウンロード失敗（データ種別：" & strDataSpace & "）" & vbCrLf)
                        Exit Function
                    End If
                End If

                'BackgroundWorkerに進捗状況を通知する
                Call GsbDownLoadProgress(lngLoopCnt, lngLoopCnt2)
                ' Shows the number of specs finished so far, for example "2/3".
                Call GsbSetDownLoadCountText(lngLoopCnt, lngLoopCnt2)

                lngLoopCnt = lngLoopCnt + 1

                'ノーチェックで Close
                If blnDownLoadFlg Then
                    ' Each opened spec is closed before the next JVRTOpen.
                    AxJVLink1.JVClose()
                    blnDownLoadFlg = False
                End If
            Loop


            If mbgwExec = gebgwExec.JvDataSokuhouDate Then
                Call GsbSetDownLoadProgressTitle("ダウンロード（２／２）")
            End If


            '取得したレースキー数分繰り返し、レース単位の速報（単勝～三連単）を受信する。
            If mbgwExec = gebgwExec.JvDataSokuhouDate Then
                ' Phase two runs only when phase one stored at least one race key from an RA
                ' record.
                If mlngRaceKeyDataCnt > 0 Then

                    ' One data spec, built from the e0B30 flag, is reused for every race key; only
                    ' the key changes from call to call.
                    ClsLocalRecord.Init()
                    '速報（レース）系データリードスペック
                    ClsLocalRecord.e0B30 = geReadKbn.ReadOn
                    strDataSpace = frmDllCommon.gfnGetDataSpaceString(ClsLocalRecord)

                    lngLoopCnt = 0

                    ' Progress is reset to the number of distinct race keys. lngLoopCnt restarts
                    ' at 0 and is reported before it is incremented, so the final call after both
                    ' phases is what fills the bar.
                    lngLoopCnt2 = mhashRaceKey.Count

                    'BackGroundWorker進捗設定
                    Call GsbSetDownLoadProgressInit(lngLoopCnt2)
                    'レース数分回す
                    For Each strKey As String In mhashRaceKey.Keys


                        'レース単位の速報（単勝～三連単）の取得中にキャンセルされた場合、BackgroundWorkerを中止する。
                        If Me.BackgroundWorker1.CancellationPending Then
                            ' Cancelling here returns before the index sort.
                            Return False
                        End If

                        ' Each key and its value are the same string, built from the RA record as
                        ' Year & MonthDay & JyoCD & RaceNum.
                        strRaceKey = mhashRaceKey.Item(strKey)

                        ' Blank keys are skipped, but they still advance the progress counter
                        ' below.
                        If Not String.IsNullOrEmpty(Trim(strRaceKey)) Then

                            'レース単位の速報（単勝～三連単）をダウンロード
                            If mfnJvDataSokuhouDownLoadBgw(pintReadType, strDataSpace, strFileTimeStamp, PlngResult, strRaceKey) Then
                                ' Every successful open is closed at the bottom of this iteration.
                                blnDownLoadFlg = True
                                blnDataFound = True

                                '速報（レース）系データをデータベースへ書き込み
                                If mfnJvDataSokuhouToDataBaseBgw(pintReadType, PlngResult, lngLoopCnt, lngLoopCnt2) Then
                                    Call Me.GsbSetTxtOut("速報系データ（オッズ（全賭式））正常取り込み（データ種別：" & strDataSpace & "、レース詳細：" & strRaceKey & "）" & vbCrLf)
                                Else
                                    'Cancel時の処理
                                    If Me.BackgroundWorker1.CancellationPending Then Return False
                                    'mfnJvDataSokuhouToDataBase内でPlngResult=-1に設定された場合、処理を終了する。
                                    If PlngResult <= -1 Then
                                        Call Me.GsbSetTxtOut("速報系データ（オッズ（全賭式））取り込み失敗（データ種別：" & strDataSpace & "、レース詳細：" & strRaceKey & "）" & vbCrLf)
                                        ' Phase two returns False explicitly on a hard failure;
                                        ' PlngResult keeps the negative code for DoWork.
                                        Return False
                                    End If
                                End If

                            Else
                                'mfnJvDataSokuhouDownLoad内でPlngResult=-1に設定された場合、処理を終了する。
                                If PlngResult <= -1 Then
                                    Call Me.GsbSetTxtOut("速報系データ（オッズ（全賭式））ダウンロード失敗（データ種別：" & strDataSpace & "、レース詳細：" & strRaceKey & "）" & vbCrLf)
                                    ' As in phase one, a soft result such as 5 lets the loop
                                    ' continue with the next race.
                                    Return False
                                End If
                            End If

                        End If

                        'BackgroundWorkerに進捗状況を通知する
                        Call GsbDownLoadProgress(lngLoopCnt, lngLoopCnt2)
                        Call GsbSetDownLoadCountText(lngLoopCnt, lngLoopCnt2)

                        lngLoopCnt = lngLoopCnt + 1

                        'ノーチェックで Close
                        If blnDownLoadFlg Then
                            ' Closing after every race keeps only one stream open at a time.
                            AxJVLink1.JVClose()
                            blnDownLoadFlg = False
                        End If
                    Next
                End If
            End If

            '終了時にインデックスソート処理を行う
            If Not mblnCancel Then
                ' The index sort runs after both phases unless the user pressed Cancel
                ' (mblnCancel); the early Return paths skip it as well.
                Call GsbSetTxtOut("インデックスソート開始時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)
                clsDbCreate.gBriraRen.DbIndexSort(False)
                Call GsbSetTxtOut("インデックスソート終了時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)
            End If

            'BackgroundWorkerの進捗状況を通知する
            Call Me.GsbDownLoadProgress(lngLoopCnt2, lngLoopCnt2)
            Call Me.GsbSetDownLoadCountText(lngLoopCnt2, lngLoopCnt2)

            ' When no data kind had data, False keeps result 5 (no data) for the closing message.
            MfnJvDataSokuhouReadBgw = blnDataFound
        Catch ex As Exception
            Throw ex
        Finally
            '最終処理　★本来は入らないはず・・・。
            If (blnDownLoadFlg) Then AxJVLink1.JVClose()
        End Try

    End Function

    '''<summary>
    '''JV-Data読み込み（速報）ダウンロード処理（Bgw実行中）
    '''</summary>
    ''' <param name="pintReadType">[IN]読み込み区分</param>
    ''' <param name="pstrDataSpace">[IN]データ取得データスペック</param>
    ''' <param name="pstrFromDate">[IN,OUT]JVOpen/JVRTOpen時に使用する差分情報</param>
    ''' <param name="PlngResult">[OUT]処理結果（0:成功、1～:エラー・詳細はmstcJvErrInfoに詳細を格納）</param>
    ''' <param name="PstrSokuhouKey">[IN]速報系キー</param>
    ''' <value></value>
    ''' <returns>処理実行結果　True:実行成功　False:実行失敗</returns>
    ''' <remarks>mstcJvErrInfoにエラーメッセージを格納</remarks>
    Private Function mfnJvDataSokuhouDownLoadBgw(ByVal pintReadType As geReadType, ByVal PstrDataSpace As String, ByRef PstrFromDate As String, _
                                       ByRef PlngResult As Long, ByVal PstrSokuhouKey As String) As Boolean
        ' Opens one realtime stream with JVRTOpen and maps its return value: below -1 is an error
        ' (PlngResult -1, details in mstcJvErrInfo), -1 means no data (PlngResult 5), and 0 or
        ' more is success.
        Dim dtNow As DateTime = Date.Now
        Dim intOptionCode As Integer = 0
        Dim intDayOrRace As Integer = 0
        Dim intResult As Integer = 0
        Dim strRaceKey As String = ""

        Try
            strRaceKey = PstrSokuhouKey

            ' A blank key falls back to today's date as yyyyMMdd, but only the date-type branch
            ' below uses this fallback.
            If strRaceKey.Trim = "" Then
                strRaceKey = Now.Year.ToString("0000") & Now.Month.ToString("00") & Now.Day.ToString("00")
            End If

            ' Date-type specs use the meeting date as the key; other specs use the key passed in,
            ' unchanged.
            If gfnCheckDataShubetuSokuhouDate(PstrDataSpace) Then
                '速報データ（開催日系）の時の検索キーは開催日。速報（レース毎）系のデータの検索キーはレースキーとなる。
                intResult = AxJVLink1.JVRTOpen(PstrDataSpace, strRaceKey)
            Else
                '速報データ（オッズ）を含める為、以下の条件に見直し。
                intResult = AxJVLink1.JVRTOpen(PstrDataSpace, PstrSokuhouKey)
            End If

            If intResult < -1 Then
                '-1以外はエラー
                '-1は、該当データなし。
                mstcJvErrInfo.lngReutrnCode = intResult
                mstcJvErrInfo.strMethodName = "JVRTOpen"
                mstcJvErrInfo.strTitle = "JVRTOpenエラー"
                PlngResult = -1
                ' The log names the data spec that failed; the error code itself goes through
                ' mstcJvErrInfo.
                GsbSetTxtOut("JVRTOpen失敗（データ種別：" & PstrDataSpace & "）" & vbCrLf)
                Return False
            End If

            '取得データなし
            If intResult = -1 Then
                ' 5 is a soft failure: the callers continue with the next spec, and if no spec had
                ' data the run ends with the "no data" message.
                PlngResult = 5
                GsbSetTxtOut("JVRTOpen失敗（該当データなし）（データ種別：" & PstrDataSpace & "）" & vbCrLf)
                Return False
            End If

            '残りデータファイル数が0以上の場合、データファイルがダウンロードされるまで待機する
            If intOptionCode > 0 Then
                Do While (intResult < intOptionCode)

                    'Cancel時の処理
                    If Me.BackgroundWorker1.CancellationPending Then
                        Return False
                    End If

                    intResult = AxJVLink1.JVStatus()
                    If intResult < 0 Then
                        'エラーの場合
                        '①JVStatus（現在のダウンロード数を取得）にてエラーを返したときは、中止（-1）を設定し終了
                        mstcJvErrInfo.lngReutrnCode = intResult
                        mstcJvErrInfo.strMethodName = "JVStatus"
                        mstcJvErrInfo.strTitle = "JVStatusエラー"
                        PlngResult = -1
                        Return False
                    End If
                    Call Threading.Thread.Sleep(120)
                Loop
            End If

            ' Only a successful open reaches this line; the stream stays open for
            ' mfnJvDataSokuhouToDataBaseBgw, and the caller closes it.
            mfnJvDataSokuhouDownLoadBgw = True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    '''JV-Data読み込み（速報）（Bgw実行中）
    '''取得した速報系、該当データをテーブル作成処理に渡す
    '''データベースにインサートを行います。
    '''</summary>
    ''' <param name="pintReadType">[IN]読み込み区分</param>
    ''' <param name="PlngResult">[OUT]処理結果（0:成功、1～:エラー・詳細はmstcJvErrInfoに詳細を格納）</param>
    ''' <param name="PintShubetuCnt">[IN]レコード種別カウンタ</param>
    ''' <param name="PintShubetuDataCnt">[IN]レコード種別別データカウンタ</param>
    ''' <value></value>
    ''' <returns>処理実行結果　True:実行成功　False:実行失敗</returns>
    ''' <remarks>mstcJvErrInfoにエラーメッセージを格納</remarks>
    Private Function mfnJvDataSokuhouToDataBaseBgw(ByVal pintReadType As geReadType, _
                                         ByRef PlngResult As Long, ByVal PintShubetuCnt As Integer, ByVal PintShubetuDataCnt As Integer) As Boolean
        ' Reads records from the open stream with JVRead until it returns 0. It saves RA race keys
        ' for the date mode's second phase and writes each record through gfnDownLoadDataWrite;
        ' intResult starts at 1 so the loop body runs at least once.
        Dim intResult As Integer = 1
        ' Passed ByRef to JVRead as the buffer size on every call.
        Dim intBuffSize As Integer = 102892
        Dim strBuff As String = ""
        Dim strDataKubun As String = ""
        Dim strFileTimeStamp As String = ""
        Dim lngLoopCnt As Integer = 0
        ' The three work tables are passed to each gfnDownLoadDataWrite call and disposed in
        ' Finally, however the function exits.
        Dim clsTempSe As New BriraRenDiv.BriraRenDiv 'ワーク 出走馬Table
        Dim clsTempHr As New BriraRenDiv.BriraRenDiv  'ワーク 払戻Table
        Dim clsTempHrSub As New BriraRenDiv.BriraRenDiv 'ワーク 払戻サブTable
        Dim strRecSyubetsu As String = ""
        Dim strDataSpaceFunction As String = ""
        Dim jvRec As Object = Nothing
        Dim strDbFileType As String = ""
        Dim udtUMA As JVLink_Stluct.JV_SE_RACE_UMA
        Dim udtBANUSI As JVLink_Stluct.JV_BN_BANUSI
        Dim udtCOURSE As JVLink_Stluct.JV_CS_COURSE
        Dim udtRACE As JVLink_Stluct.JV_RA_RACE
        Dim strRaceKey As String = ""
        Dim lngReadCnt As Integer = 0
        Dim lngFileChenge As Integer = 0

        'jvdtlabからレコード取り込み
        '   それぞれデータスペック毎に取得する
        '   取り込まれたデータは、"jvdtlabの仕様書"を参照し各データクラスのRECORD_SPEC.Record_ORGE要素に格納。

        'Table用クラス生成 - start

        'ワーク 出走馬Table
        clsTempSe.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        'ワーク 払函Table
        clsTempHr.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        'ワーク 払函サブTable
        clsTempHrSub.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        '払函DL中フラグ
        Dim blnNyuryokuNumberIsDl As Boolean = False
        Dim blnFuseiritsuIsDl As Boolean = False
        Dim blnHaraiIsDl As Boolean = False

        Try
            ' Cancellation is checked before every read, so a long stream stops within one record
            ' of a cancel request.
            Do While intResult <> 0

                'Cancel時の処理
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                strBuff = ""
                '変更前の超長時間実行問題解決の為、JVLinkRead処理の移動
                Call GsbJvLinkJvRead(strBuff, intBuffSize, strFileTimeStamp, intResult)

                If intResult < -1 Then      'n = -1 は JVReadでEOFに達したことを示し、n < -1 は、JVReadでエラーが発生したことを示します。
                    ' The error is shown here and also stored in mstcJvErrInfo, so
                    ' RunWorkerCompleted can show it again for result -1.
                    gJvErrorMessage(intResult, "JVRead", "JVReadエラー")
                    'JVReadがエラーの場合、エラーコード・エラーメソッド名・エラータイトルを設定する（個別の処理で設定しているのは、速報データが複数のDBを参照している為）
                    mstcJvErrInfo.lngReutrnCode = intResult
                    mstcJvErrInfo.strMethodName = "JVRead"
                    mstcJvErrInfo.strTitle = "JVReadエラー"
                    '-1以外はエラー
                    PlngResult = -1
                    Return False
                ElseIf intResult = 0 Then
                    'EOF・全読み込み終了

                    GsbSetTxtOut("全ファイル読み込み完了" & vbCrLf)

                    ' A return value of 0 is the only normal way out of the loop; every other exit
                    ' returns False.
                    Exit Do

                ElseIf intResult = -1 Then
                    'ファイル切り替え発生
                    GsbSetTxtOut("ファイル切り替え発生：" & strFileTimeStamp.ToString & vbCrLf)
                    ' A -1 result is only counted as a file switch; the loop then reads again.
                    lngFileChenge += 1
                Else
                    'レコードの種別IDは先頭2バイト(intBuffSize=2)
                    strRecSyubetsu = strBuff.Substring(0, 2)
                    blnNyuryokuNumberIsDl = False
                    blnFuseiritsuIsDl = False
                    blnHaraiIsDl = False

                    'レコード毎の初期化
                    jvRec = Nothing
                    strDataSpaceFunction = ""

                    ' Fills jvRec and strDataSpaceFunction for this record type; jvRec is tested
                    ' for Nothing before it is used.
                    Call gsbGetStluct4X0_RecShubetu(strRecSyubetsu, jvRec, strDataSpaceFunction)

                    ' A blank table name means the record is logged and scanned for a race key but
                    ' not written.
                    strDbFileType = gfnGetDbTableName(strRecSyubetsu, strDataKubun)

                    'DL情報ログテーブルへの書き込み処理
                    Call gfnWriteImageTableInfo(strRecSyubetsu, strBuff)

                    If gfnCheckRecShubetuRA(strRecSyubetsu) = True Then
                        'レースキーを保存

                        udtRACE.SetData(strBuff)

                        ' The key is rebuilt for every RA record from its id fields, concatenated
                        ' in the order year, month-day, venue code, race number.
                        strRaceKey = ""
                        strRaceKey = strRaceKey & udtRACE.id.Year
                        strRaceKey = strRaceKey & udtRACE.id.MonthDay
                        strRaceKey = strRaceKey & udtRACE.id.JyoCD
                        strRaceKey = strRaceKey & udtRACE.id.RaceNum

                        ' Each distinct race is stored once: a repeated RA record for the same
                        ' race finds the key already present and does not increase
                        ' mlngRaceKeyDataCnt.
                        If Not mhashRaceKey.ContainsKey(strRaceKey) Then
                            mhashRaceKey.Add(strRaceKey, strRaceKey)
                            mlngRaceKeyDataCnt += 1
                        End If
                    End If

                    If Trim(strDbFileType) <> "" Then
                        'パーサークラスがあれば変換後に破棄する
                        If Not jvRec Is Nothing Then
                            ' When a parser exists, the converted text replaces the raw buffer
                            ' before the write, and the parser is dropped after one record.
                            jvRec.SetData(strBuff)
                            strBuff = jvRec.GetConvData()
                            jvRec = Nothing
                        End If

                        '速報系（JVRTOpen）時は、戻り値の該当があればデータベースを作成する。
                        If gfnDownLoadDataWrite(strRecSyubetsu, strDbFileType, strBuff, strDataSpaceFunction, PlngResult, clsTempHr, clsTempSe, clsTempHrSub, clsDbCreate.gBriraRen, False) = False Then
                            'PlngResult=-2の場合、エラーメソッド名を設定する。
                            If PlngResult = -2 Then mstcJvErrInfo.strMethodName = strDataKubun
                            ' For -2, the data kind text becomes mstcJvErrInfo.strMethodName,
                            ' which RunWorkerCompleted shows as the warning text.
                            Return False
                        End If
                    End If

                End If

                ' Counts every read that did not end the loop, including file switches.
                lngReadCnt = lngReadCnt + 1
                'BackgroundWorkerに進捗状況を通知する
                Call GsbDownLoadProgress(PintShubetuCnt, PintShubetuDataCnt)
                Call Me.GsbSetDownLoadCountText(PintShubetuCnt, PintShubetuDataCnt)
            Loop

            ' The summary is logged only on the normal, end-of-data path.
            GsbSetTxtOut("ループ回数：" & lngReadCnt.ToString & " 回、ファイル切り替えの数：" & lngFileChenge.ToString & vbCrLf)
            Return True

        Catch ex As Exception
            Throw ex
        Finally
            '処理内容：
            '⑭クラスを破棄する。

            'Dispose()
            clsTempSe.Dispose()
            clsTempSe = Nothing

            'Dispose()
            clsTempHr.Dispose()
            clsTempHr = Nothing

            'Dispose()
            clsTempHrSub.Dispose()
            clsTempHrSub = Nothing

        End Try

    End Function

    '''<summary>
    '''進捗関連クリア
    '''</summary>
    '''<remarks></remarks>
    Private Sub mProgressMaxValueTextClear()
        Try
            ' (0, 0) is the pair that GsbSetDownLoadCountText treats as "clear the label".
            Call Me.GsbSetDownLoadCountText(0, 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    '''引数チェック処理
    '''</summary>
    '''<param name="PstrYYYYMMDD">チェックしたい文字列</param>
    ''' <remarks></remarks>
    Private Sub MsbChkKaisaiDate(ByVal PstrYYYYMMDD As String)
        Dim blnToDateResult As Boolean = False
        Dim strYYYYMMDD As String = ""

        Try
            ' A key such as YYYYMMDD is rewritten as YYYY/MM/DD for IsDate; any other length, or a
            ' date that IsDate rejects, puts today's date in the picker instead.
            If PstrYYYYMMDD.Length = 8 Then
                strYYYYMMDD = PstrYYYYMMDD.Substring(0, 4) & "/" & PstrYYYYMMDD.Substring(4, 2) & "/" & PstrYYYYMMDD.Substring(6, 2)
                If IsDate(strYYYYMMDD) Then
                    blnToDateResult = True
                End If
            End If

            If blnToDateResult Then
                ' This line is reached only after IsDate has accepted the same digits.
                Me.txtKaisaiData.Value = New Date(Integer.Parse(PstrYYYYMMDD.Substring(0, 4)), Integer.Parse(PstrYYYYMMDD.Substring(4, 2)), Integer.Parse(PstrYYYYMMDD.Substring(6, 2)))
            Else
                Me.txtKaisaiData.Value = New Date(Now.Year, Now.Month, Now.Day)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "BackgroundWorker処理"

    '''<summary>
    ''' バックグラウンド処理開始
    ''' データセットの作成要求
    ''' モード 1 :  会場・日付とレースからｾｯﾄｱｯﾌﾟをデータ取得する。
    '''  　　　　 2 : 会場・日付とレースからｾｯﾄｱｯﾌﾟをデータ取得する。
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"> 終了ｲﾍﾞﾝﾄ用変数 </param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread; e.Result becomes the status code that RunWorkerCompleted
        ' switches on.
        Dim lngResult As Long = 0

        Try

            'キャンセルフラグOFF
            mblnCancel = False

            '種別に該当する処理を呼び出し
            Select Case mbgwExec
                Case gebgwExec.JvDataSokuhouDate, gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds
                    ' MfnGetJvDataSokuhou's outcome is mapped as follows: False passes its code
                    ' through (for example 5, 2 or -1), True with a negative code passes that
                    ' code, and any other True becomes 0.
                    If MfnGetJvDataSokuhou(mbgwExec, lngResult) = False Then
                        e.Result = lngResult
                    Else
                        If lngResult < 0 Then
                            e.Result = lngResult
                        Else
                            e.Result = 0
                        End If
                    End If
                ' An unknown mode becomes a cancellation through the check below.
                Case Else
                    'DoWorkイベント内で、キャンセルが要求されていないか定期調査し、キャンセル要求が確認された場合即刻このイベントハンドラから返る
                    BackgroundWorker1.CancelAsync()
            End Select

            'Cancel指示が確認された場合、Cancel処理を行わせる。
            If BackgroundWorker1.CancellationPending Then
                ' Setting e.Cancel makes RunWorkerCompleted see Cancelled and show the cancel
                ' message instead of reading e.Result.
                e.Cancel = True
                mblnCancel = True
            End If
        Catch ex As Exception
            ' An exception is logged, and the run is reported as 999, which falls to the general
            ' failure message in RunWorkerCompleted.
            Call GsbSetTxtOut(ex.ToString & vbCrLf)
            e.Result = 999
            BackgroundWorker1.CancelAsync()
        End Try
    End Sub

    '''<summary>
    ''' バックグラウンド処理進行中
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"> プログレス百分率 </param>
    '''<remarks></remarks>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' No mode does any work here; progress is pushed directly by the Gsb methods instead.
        Try
            '種別に該当する処理を呼び出し
            Select Case mbgwExec
                Case gebgwExec.JvDataSokuhouDate, gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds

                Case Else
            End Select
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    '''<summary>
    ''' バックグラウンド処理終了
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim strMsg As String = ""
        Try

            'Cancel時の処理
            If e.Cancelled Then
                Select Case mbgwExec
                    Case gebgwExec.JvDataSokuhouDate, gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds
                        Call clsJvCommon.gMessageInfoShow("キャンセルされました。", "情報")
                End Select
                ' Returning here matters because reading e.Result when Cancelled is True throws
                ' InvalidOperationException; the Finally block still runs.
                Exit Sub
            End If

            '完了時の処理
            '種別に該当する終了メッセージの出力
            Select Case mbgwExec
                Case gebgwExec.JvDataSokuhouDate, gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds

                    ' strMsg names the mode in the completion messages below.
                    If mbgwExec = gebgwExec.JvDataSokuhouRace Then
                        strMsg = "速報（レース毎）"
                    ElseIf mbgwExec = gebgwExec.JvDataSokuhouOdds Then
                        strMsg = "速報（オッズ）"
                    Else
                        strMsg = "速報（開催日）"
                    End If

                    ' -1 and -2 use details the worker stored in mstcJvErrInfo, and 0 also records
                    ' success for DownLoadExecuteResult. Codes not listed, such as 999, give the
                    ' general failure message.
                    Select Case e.Result
                        Case -1
                            'エラーの場合
                            'mstcJvErrInfoの値を参照してエラーメッセージを表示
                            Call frmDllCommon.gJvErrorMessage(mstcJvErrInfo.lngReutrnCode, mstcJvErrInfo.strMethodName, mstcJvErrInfo.strTitle)
                        Case -2
                            '処理内で設定した警告メッセージの場合
                            'mstcJvErrInfoの値を参照して警告メッセージを表示
                            Call clsJvCommon.gMessageExclamationShow(mstcJvErrInfo.strMethodName, "警告")
                        Case 0
                            ' This is the only place that sets the success flag that
                            ' DownLoadExecuteResult returns.
                            frmDllCommon.mblnDlExecuteFlg = True
                            Call clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strMsg & "）が終了しました。", "情報")
                        Case 1
                            Call clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strMsg & "）の対象データが存在しません。", "情報")
                        Case 2
                            Call clsJvCommon.gMessageExclamationShow("JV-Linkの初期化ができません。SIDを設定してください。", "警告")
                        Case 3
                            Call clsJvCommon.gMessageExclamationShow("取得するデータが設定されていません。", "警告")
                        Case 4
                            Call clsJvCommon.gMessageExclamationShow("JV-Dataのダウンロードに失敗しました。", "警告")
                        Case 5
                            Call clsJvCommon.gMessageInfoShow("取り込むデータは存在しません。", "情報")
                        Case 6
                            Call clsJvCommon.gMessageExclamationShow("JV-Dataの取り込みに失敗しました。", "警告")
                        Case 7
                            Call clsJvCommon.gMessageInfoShow("ダウンロード情報の更新に失敗しました。", "情報")
                        Case Else
                            Call clsJvCommon.gMessageExclamationShow("JV-Data読み込み（" & strMsg & "）に失敗しました。", "警告")
                    End Select
                Case Else
            End Select

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally

            Select Case mbgwExec
                Case gebgwExec.JvDataSokuhouRace, gebgwExec.JvDataSokuhouOdds

                    ' The race and odds modes close the form after one run, with the flag set so
                    ' FormClosing allows it.
                    mblnFormCloseFlg = True
                    '速報（レース毎・オッズ）の場合、強制的にクローズする。
                    Call GsbThisFormClose()

                Case Else
                    ' The date mode returns the controls to the idle state and clears the
                    ' progress, so another run can start.
                    Call GsbButtonUnEnabled()

                    '進捗関連クリア
                    Call mProgressMaxValueTextClear()

                    '進捗状況をクリア
                    Call GsbSetDownLoadProgressInit(0)

            End Select

            'タイトルメッセージをデフォルト値にする
            Call GsbSetDownLoadProgressTitle("ダウンロード")
        End Try
    End Sub


    '''<summary>
    ''' 現在のプログレスバーの値をテキストに値を出力する
    ''' 設定された利用用途により、テキストの値を切り替える。
    '''</summary>
    '''<param name="PintValue">プログレスバーの現在地</param>
    '''<param name="PintMaxValue">プログレスバーの最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadCountText(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)

        Try
            ' Called from both threads; on the worker it re-enters through Invoke, so the label is
            ' only changed on the UI thread. For example, (3, 7) shows "3/7" and (0, 0) empties
            ' the label.
            If Me.InvokeRequired Then
                Me.Invoke(DownLoadCountTextDelegate, PintValue, PintMaxValue)
            Else
                If PintValue = 0 And PintMaxValue = 0 Then
                    Me.lblDownloadCountString.Text = ""
                Else
                    Me.lblDownloadCountString.Text = PintValue.ToString & "/" & PintMaxValue.ToString
                End If

                ' Refresh repaints at once, since the UI thread may be busy with Invoke calls from
                ' the worker.
                Me.lblDownloadCountString.Refresh()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' ログに文字列を出力する
    '''</summary>
    '''<param name="pstrValue">追加する文字列</param>
    ''' <remarks></remarks>
    Public Sub GsbSetTxtOut(ByVal pstrValue As String)
        Try
            If Me.InvokeRequired Then
                ' On the worker thread, the message is passed to the UI thread before it is
                ' logged.
                Me.Invoke(TxtOutDelegate, pstrValue)
            Else
                ' Log text goes to gGalnoLio, not to a control on this form.
                clsDbCreate.gGalnoLio.GsbDebug(pstrValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' テキストの内容をタイトルに出力する
    '''</summary>
    '''<param name="PstrText">タイトルの文字列</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressTitle(ByVal PstrText As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(DownLoadProgressTitleDelegate, PstrText)
            Else
                ' Blank titles are ignored and the current title is kept.
                If PstrText.Trim <> "" Then
                    Me.Label1.Text = PstrText
                    Me.Label1.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' 進行状況プログレスバーを0で初期化する
    ''' MAX値を設定する
    '''</summary>
    '''<param name="PintMaxValue">プログレスバーの最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressInit(ByVal PintMaxValue As Integer)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(DownLoadProgressInitDelegate, PintMaxValue)
            Else
                Me.prgDownload.Minimum = 0

                ' The maximum is capped at 100: fewer than 100 steps are shown one per step, and
                ' 100 or more are shown as a percentage by GsbDownLoadProgress.
                If PintMaxValue < 100 Then
                    Me.prgDownload.Maximum = PintMaxValue
                Else
                    Me.prgDownload.Maximum = 100
                End If

                ' Every call restarts the bar at 0, including the reset at the start of phase two.
                Me.prgDownload.Value = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' 進行状況プログレスバーに進捗状況を通知する
    '''</summary>
    '''<param name="PintValue">プログレスバーの現在地</param>
    '''<param name="PintMaxValue">プログレスバーの最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbDownLoadProgress(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
        Dim intDataValue As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(DownLoadProgressDelegate, PintValue, PintMaxValue)
            Else
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        ' For example, max 250 and value 125 give CInt(125 / 250 * 100) = 50,
                        ' while max 3 and value 2 give 2, which fits the uncapped Maximum of 3. A
                        ' max of 0 leaves the value at 0.
                        intDataValue = CInt(PintValue / PintMaxValue * PintMaxValue)
                    Else
                        intDataValue = CInt(PintValue / PintMaxValue * 100)
                    End If
                End If

                ' Values beyond the bar's range show as full instead of raising an out-of-range
                ' error.
                If Me.prgDownload.Maximum >= intDataValue Then
                    Me.prgDownload.Value = intDataValue
                Else
                    Me.prgDownload.Value = Me.prgDownload.Maximum
                End If

                ' The bar is repainted only on multiples of 5.
                If Me.prgDownload.Value Mod 5 = 0 Then
                    Me.prgDownload.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' AxJVLink1.Jvread()のインターセプト
    ''' </summary>
    ''' <param name="PstrBuff"></param>
    ''' <param name="PintBuffSize"></param>
    ''' <param name="PstrFileName"></param>
    ''' <param name="PintResult"></param>
    ''' <remarks></remarks>
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
        Try
            ' JVRead runs on the UI thread. The ByRef values travel in an array because Invoke
            ' writes the callee's ByRef outputs back into it, and they are copied out after Invoke
            ' returns.
            If Me.InvokeRequired Then
                Dim args(3) As Object
                args(0) = PstrBuff
                args(1) = PintBuffSize
                args(2) = PstrFileName
                args(3) = PintResult

                Me.Invoke(JvLinkJvReadDelegate, args)

                PstrBuff = CType(args(0), String)
                PintBuffSize = CType(args(1), Integer)
                PstrFileName = CType(args(2), String)
                PintResult = CType(args(3), Integer)
            Else
                ' JVRead returns a positive value for a record, 0 at the end, -1 for a file switch
                ' and less than -1 for an error, as handled in mfnJvDataSokuhouToDataBaseBgw.
                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' クローズ処理
    '''</summary>
    ''' <remarks>クローズボタン</remarks>
    Public Sub GsbThisFormClose()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(ThisFormClose)
            Else
                ' On the UI thread this is an ordinary Close, so FormClosing still applies and
                ' RunWorkerCompleted sets the close flag first.
                Me.Close()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' 更新ボタン使用可能
    '''</summary>
    ''' <remarks></remarks>
    Public Sub GsbButtonEnabled()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(ButtonEnabled)
            Else
                Me.txtKaisaiData.Enabled = False
                Me.btnExecute.Enabled = False
                Me.btnEnd.Text = "キャンセル"
                Me.btnEnd.Refresh()

                ' Clears the cancel flag set by an earlier cancel, so the index sort can run
                ' again.
                mblnCancel = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    '''<summary>
    ''' 更新ボタン使用不可能
    '''</summary>
    Public Sub GsbButtonUnEnabled()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(ButtonUnEnabled)
            Else
                Me.txtKaisaiData.Enabled = True
                Me.btnExecute.Enabled = True
                Me.btnEnd.Text = "閉じる"
                Me.btnEnd.Refresh()
                ' The idle state also clears the cancel flag, ready for the next run.
                mblnCancel = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '''<summary>
    ''' JVData取得処理呼び出し
    ''' モード 1 :  速報を取得します。
    '''</summary>
    ''' <param name="PlngResult"></param>
    ''' <remarks></remarks>
    Private Function MfnGetJvDataSokuhou(ByVal pbgwExec As gebgwExec, ByRef PlngResult As Long) As Boolean
        ' Wraps the read with start, end and elapsed-seconds log lines, and returns True only when
        ' PlngResult ends as 0.
        Dim blnResult As Boolean = False
        Dim dtmStart As Date
        Dim dtmEnd As Date
        Dim ReadType As geReadType = geReadType.ReadTypeSokuhou

        Dim strStatusMsg As String = "速報"

        dtmStart = Now
        dtmEnd = New DateTime
        Dim strTime As String = ""

        Try

            'データ設定開始時間表示処理
            GsbSetTxtOut("JV-Data読み込み（" & strStatusMsg & "）" & vbCrLf)
            GsbSetTxtOut("データ設定開始時間：" & dtmStart & vbCrLf)

            'データベース作成処理を呼び出し
            If MfnJvDataSokuhouReadBgw(ReadType, PlngResult) Then
                ' A True read overrides any soft code left by earlier specs: if the first spec had
                ' no data (5) but a later one imported, the run reports 0.
                PlngResult = 0
            End If

            'データ設定終了時間表示処理
            '経過時間（秒単位）
            dtmEnd = Now()
            ' DateDiff counts whole seconds, so a run shorter than one second logs 0秒.
            strTime = strTime & CStr(DateDiff(DateInterval.Second, dtmStart, dtmEnd)) & "秒"

            'データ設定終了時間表示処理
            GsbSetTxtOut("データ設定終了時間：" & dtmEnd & vbCrLf)

            '経過時間表示処理
            GsbSetTxtOut("経過時間：" & strTime & vbCrLf)

            ' Any non-zero code, including 5, makes this function return False, and DoWork then
            ' passes the code through.
            If PlngResult = 0 Then blnResult = True

        Catch ex As Exception
            Throw ex
        End Try

        Return blnResult

    End Function

#End Region

End Class
