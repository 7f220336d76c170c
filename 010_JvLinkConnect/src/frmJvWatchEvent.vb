' Hosts the JV-Link ActiveX control on a form, receives its real-time change notices, and copies
' the matching real-time data into the database through background reads. Each notice handler
' builds a stcEventReceive record, queues it in mhashEvent under a timestamp key and calls
' msbRealReceiveExecute, which starts the single worker thread held in mthrReceive when
' mblnJvRTOpenFlg is set. The worker takes a snapshot of the queue under its lock, then opens,
' reads and imports each entry's data through JV-Link. Afterwards it removes only the snapshot
' keys, clears the per-kind status flags and raises JvRealTimeEvent for each entry. Control
' updates and JVRead calls are marshalled to the UI thread with Invoke, and Timer1 is rearmed
' after each run so that notices queued in the meantime are picked up on a later tick. Closing by
' the user is held back until mblnFormCloseFlg is set by a successful watch start, the close
' button or a failure in Load.
Imports System.Threading
Public Class frmJvWatchEvent

    ''' <summary>
    ''' Signatures for marshalling calls from the worker thread onto the UI thread with Invoke; the
    ''' JVRead one keeps all four parameters ByRef so its results can be copied back out of the
    ''' argument array.
    ''' </summary>
    Public Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
    Public Delegate Sub GsbSetEventButtonTextDelegate(ByVal PstrValue As String)
    Public Delegate Sub GsbSetTxtOutDelegate(ByVal PstrValue As String)
    Public Delegate Sub GsbTimerStartDelegate()
    Public Delegate Sub GsbTimerStopDelegate()

    ''' <summary>
    ''' リアルタイムイベント
    ''' </summary>
    Public Event JvRealTimeEvent(ByVal sender As Object, ByVal e As System.EventArgs, ByVal EventName As String, ByVal DataId As String)
    ''' <summary>
    ''' ウェイトフォーム表示イベント
    ''' </summary>
    Public Event JvRealTimeWaitFormOpenEvent(ByVal sender As Object, ByVal e As System.EventArgs, ByVal EventName As String)
    ''' <summary>
    ''' ウェイトフォーム閉じるイベント
    ''' </summary>
    Public Event JvRealTimeWaitFormCloseEvent(ByVal sender As Object, ByVal e As System.EventArgs, ByVal EventName As String)

    ''' <summary>
    ''' イベント受信情報
    ''' </summary>
    Private Structure stcEventReceive
        ''' <summary>
        ''' An event id of 1 to 7 selects which per-kind status flag is cleared once the entry has
        ''' been processed, following the order of the seven notice handlers; 0, the cleared value,
        ''' matches no flag. strDataSpace and strKey are what JVRTOpen receives, strLogTitle goes to
        ''' the log, and strEventTitle goes to JvRealTimeEvent.
        ''' </summary>
        Public intEventId As Integer
        Public strLogTitle As String
        Public strEventTitle As String
        Public strDataSpace As String
        Public strKey As String
    End Structure

    ''' <summary>
    ''' While this is False, FormClosing cancels any close whose reason is UserClosing. gfnJvInit
    ''' sets it once the watch has started, and btnClose and every failure path in Load set it right
    ''' before calling Close.
    ''' </summary>
    Private mblnFormCloseFlg As Boolean = False
    ''' <summary>
    ''' When True, MsbGetJvDataRealTime shows a frmWait window around each data read; the value is
    ''' read anew on every read.
    ''' </summary>
    Private mblnWaitFormShow As Boolean = False
    ''' <summary>
    ''' True while a receive run is under way. Each thread main sets it at its start and clears it
    ''' after the queue removal and again in Finally, so it ends False even when the run fails.
    ''' </summary>
    Private mblnEventStatus As Boolean = False
    ''' <summary>
    ''' Per-kind receiving flags. Each is set True when a notice of that kind is queued, by its
    ''' handler or by the test button. It is set False after a run that processed an entry with the
    ''' matching event id.
    ''' </summary>
    Private mblnJvAvoidStatus As Boolean = False
    Private mblnJvCourseChangeStatus As Boolean = False
    Private mblnJvJockeyChangeStatus As Boolean = False
    Private mblnJvPayStatus As Boolean = False
    Private mblnJvTimeChangeStatus As Boolean = False
    Private mblnJvWeatherStatus As Boolean = False
    Private mblnJvWeightStatus As Boolean = False
    ''' <summary>
    ''' True while queued notices may be dispatched. Set by GfnReceiveStart, and by gfnJvInit
    ''' once its watch starts (the Load path); cleared by GfnReceiveEnd and FormClosed.
    ''' </summary>
    Private mblnJvRTOpenFlg As Boolean = False
    ''' <summary>
    ''' A single thread slot shared by the real and the test receive paths. It is Nothing until the
    ''' first run. A finished thread is replaced rather than restarted, because a Thread object
    ''' cannot be started twice.
    ''' </summary>
    Private mthrReceive As Thread = Nothing
    ''' <summary>
    ''' Records which kind of thread main started last (each sets it on entry), so Timer1_Tick
    ''' re-runs the same kind of thread for leftover entries.
    ''' </summary>
    Private mblnTestThreadFlg As Boolean = False
    ''' <summary>
    ''' Pending notices keyed by a millisecond timestamp string. Entries are added by the UI-thread
    ''' event handlers and drained by the worker, so the thread paths take SyncLock on SyncRoot
    ''' around their access.
    ''' </summary>
    Private mhashEvent As New Hashtable
    Private TxtOutDelegate As New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)
    Private JvLinkJvReadDelegate As New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)
    Private EventButtonTextDelegate As New GsbSetEventButtonTextDelegate(AddressOf GsbSetEventButtonText)
    Private TimeStartDelegate As New GsbTimerStartDelegate(AddressOf GsbTimerStart)
    Private TimeStopDelegate As New GsbTimerStopDelegate(AddressOf GsbTimerStop)

    ''' <summary>
    ''' AmsDbファイルパス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DbPath() As String
        Get
            ' This must be set before the form loads: Load closes the form when the path is blank
            ' or names no existing directory.
            Return mstrDbPath
        End Get
        Set(ByVal value As String)
            mstrDbPath = value
        End Set
    End Property
    ''' <summary>
    ''' JV-Link用SID
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property JvLinkSID() As String
        Set(ByVal value As String)
            ' This must be set before Load. JVInit receives this value, and a blank one makes Load
            ' close the form.
            mstrJvLinkSid = value
        End Set
    End Property
    ''' <summary>
    ''' ダウンロード系実行結果
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DownLoadExecuteResult() As Boolean
        Get
            Return mblnDlExecuteFlg
        End Get
    End Property

    ''' <summary>
    ''' DBアクセスエラーコード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbAmsErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property

    ''' <summary>
    ''' DBアクセスエラーメッセージ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbAmsErrMessage() As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property
    ''' <summary>
    ''' DB名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbName() As String
        Get
            Return clsDbCreate.GsbBriraRenName
        End Get
    End Property
    ''' <summary>
    ''' DBバージョン（MMmm）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbVersion() As String
        Get
            Return clsDbCreate.GsbBriraRenVersion
        End Get
    End Property
    ''' <summary>
    ''' DBアプリケーション名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbAplName() As String
        Get
            Return clsDbCreate.GsbAmsAplName
        End Get
    End Property
    ''' <summary>
    ''' DBシステム名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DbSystemName() As String
        Get
            Return clsDbCreate.GstrSystemName
        End Get
    End Property
    ''' <summary>
    ''' JV-Linkバージョン
    ''' </summary>
    ''' <value></value>
    ''' <returns>  </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JvLinkVersion() As String
        Get
            ' Returns the control's version string, which Load compares as text against "0450" and
            ' splits digit by digit for display.
            Return AxJVLink1.m_JVLinkVersion
        End Get
    End Property
    ''' <summary>
    ''' イベント受信ボタンの表示非表示設定 True:表示/False:非表示
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property EventButtonVisible() As Object
        Set(ByVal value As Object)
            ' The Object value is converted to Boolean when it is assigned, so a value that cannot
            ' convert throws InvalidCastException here.
            btnEvent.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' 閉じるボタンの表示・非表示設定　True:表示/False:非表示
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property CloseButtonVisible() As Object
        Set(ByVal value As Object)
            btnClose.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' ウェイトフォーム表示
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property WaitFormShow() As Object
        Set(ByVal value As Object)
            ' Read each time MsbGetJvDataRealTime runs, so a change takes effect from the next
            ' data read.
            mblnWaitFormShow = value
        End Set
    End Property
    ''' <summary>
    ''' データ受信状態
    ''' </summary>
    ''' <value>True:データ受信中/False:データ受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EventStatus() As Boolean
        Get
            Return mblnEventStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 出走取消・競走除外通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JVEvtAvoid() As Boolean
        Get
            Return mblnJvAvoidStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link コース変更通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JVEvtCourseChangeStatus() As Boolean
        Get
            Return mblnJvCourseChangeStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 騎手変更通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JVEvtJockeyChangeStatus() As Boolean
        Get
            Return mblnJvJockeyChangeStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 払戻確定通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property JVEvtPayStatus() As Boolean
        Get
            ' Private, unlike the other six status properties, so this flag can only be read
            ' inside the form.
            Return mblnJvPayStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 発走時刻変更通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JVEvtTimeChangeStatus() As Boolean
        Get
            Return mblnJvTimeChangeStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 天候馬場状態変更通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JVEvtWeatherStatus() As Boolean
        Get
            Return mblnJvWeatherStatus
        End Get
    End Property
    ''' <summary>
    ''' JV-Link 馬体重発表通知イベント状態
    ''' </summary>
    ''' <value>True:受信中/False:受信待機中</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JvEvtWeightStatus() As Boolean
        Get
            Return mblnJvWeightStatus
        End Get
    End Property

    ''' <summary>
    ''' Reflects whether queued notices are dispatched, not whether the JV-Link watch is open:
    ''' GfnReceiveEnd clears it while the watch stays active.
    ''' </summary>
    Public ReadOnly Property JvRTOpenStatus() As Boolean
        Get
            Return mblnJvRTOpenFlg
        End Get
    End Property
    ''' <summary>
    ''' Runs once the close has been allowed. It stops the JV-Link watch if dispatching is on. Then,
    ''' whatever happened before, it ends any running receive thread and disposes the ActiveX
    ''' control.
    ''' </summary>
    Private Sub frmJvWatchEvent_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Me.mblnJvRTOpenFlg = True Then
                Dim lngReturnCode As Integer

                ' A nonzero return only skips the log line; the flag is cleared either way.
                lngReturnCode = AxJVLink1.JVWatchEventClose()

                If lngReturnCode = 0 Then
                    'イベント通知停止    
                    GsbSetTxtOut("■■■↑↑↑　イベント通知を停止　↑↑↑■■■" & vbNewLine)
                End If
                Me.mblnJvRTOpenFlg = False
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            If IsNothing(mthrReceive) = False Then
                If mthrReceive.IsAlive = True Then
                    ' Abort raises ThreadAbortException in the worker. The worker's Catch and
                    ' Finally still log and raise the wait-form close event through Invoke, and
                    ' those calls need the UI thread to keep pumping messages.
                    mthrReceive.Abort()
                    ' Messages are pumped while waiting, because the thread still calls back
                    ' through Invoke until it has ended.
                    Do While mthrReceive.IsAlive = True
                        Application.DoEvents()
                    Loop
                    mthrReceive = Nothing
                    GsbSetTxtOut("受信スレッドが動作中のため強制終了しました。" + vbCrLf)
                End If
            End If
            ' Disposed only after the wait loop, so no receive thread is still running that could
            ' call the control; later uses of AxJVLink1 on this form find Nothing.
            Me.AxJVLink1.Dispose()
            Me.AxJVLink1 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only closes with reason UserClosing are cancelled, and only while mblnFormCloseFlg is False;
    ''' closes for any other reason go through.
    ''' </summary>
    Private Sub frmJvWatchEvent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'フォームクローズをキャンセル()
            If e.CloseReason = CloseReason.UserClosing Then
                If mblnFormCloseFlg = False Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the path and SID, registers the form's background worker with frmDllCommon, shows
    ''' the JV-Link version and starts the watch. Any failure shows a message and closes the form.
    ''' </summary>
    Private Sub frmJvWatchEvent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim strJvVersion As String = ""

        '*************************************************************************
        Try
            'ＪＶ−Ｌｉｎｋコンポーネント設定
            frmDllCommon.JvLinkDll = New frmJvWatchEvent()

            ' frmDllCommon receives the designer's BackgroundWorker1, whose DoWork and
            ' RunWorkerCompleted handlers are defined below.
            frmDllCommon.BackgroundWorker = Me.BackgroundWorker1

            'タイマー停止( ;無操作)
            Call GsbTimerStop()

            'AMSデータベースパス確認
            If mstrDbPath.Trim = "" Then
                ' Each failed check sets mblnFormCloseFlg before Close so that FormClosing does
                ' not cancel the close. It then exits so that nothing further runs on a closing
                ' form.
                Call clsJvCommon.gMessageExclamationShow("保存先の指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If
            ' Trim is applied only for the checks; clsDbCreate later receives the untrimmed path.
            If System.IO.Directory.Exists(mstrDbPath.Trim) = False Then
                Call clsJvCommon.gMessageExclamationShow("保存先が存在しません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If
            ' Calling Trim on a Nothing path or SID throws NullReferenceException, which the Catch
            ' below turns into an error message and a close.
            If mstrJvLinkSid.Trim = "" Then
                Call clsJvCommon.gMessageExclamationShow("ＳＩＤの指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If
            'データベースパス設定 
            Call clsDbCreate.GsbSetDatabasePath(mstrDbPath)

            'Ｖｅｒｓｉｏｎ確認
            strJvVersion = JvLinkVersion
            ' The four-digit version is compared as a string. For example, "0460" is not less than
            ' "0450", so it is shown as 4.6.0: the first two digits parse to 4, the third to 6 and
            ' the last to 0.
            If strJvVersion >= "0450" Then
                lblVersion.Text = "JV-Linkバージョン　" + Integer.Parse(strJvVersion.Substring(0, 2)).ToString + "." + Integer.Parse(strJvVersion.Substring(2, 1)).ToString + "." + Integer.Parse(strJvVersion.Substring(strJvVersion.Length - 1, 1)).ToString
            Else
                lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
            End If

            'リアルタイム系JVInit及び、受信設定
            If (gfnJvInit(True) = False) Then
                'ＪＶ-Linkエラーメッセージ出力
                Call frmDllCommon.gJvErrorMessage(mstcJvErrInfo.lngReutrnCode, mstcJvErrInfo.strMethodName, mstcJvErrInfo.strTitle)
                ' gfnJvInit filled mstcJvErrInfo before returning False, and the error message
                ' above reads it. The flag is set so that the close below is not cancelled.
                mblnFormCloseFlg = True
                Me.Close()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
            ' Exceptions in Load, including any rethrown by gfnJvInit, also end with the form
            ' closed.
            mblnFormCloseFlg = True
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The button's text is the toggle state. The start label turns dispatching on through
    ''' GfnReceiveStart, and any other text turns it off through GfnReceiveEnd. The label changes
    ''' only when the call succeeds.
    ''' </summary>
    Private Sub btnEvent_Click(sender As Object, e As EventArgs) Handles btnEvent.Click

        Dim lngReturnCode As Integer

        Try
            If btnEvent.Text.Trim = "イベント受信開始" Then
                'イベント受信開始
                If GfnReceiveStart() = False Then
                    ' GfnReceiveStart returns False only when dispatching was already on, so the
                    ' label is left unchanged.
                    Call clsJvCommon.gMessageExclamationShow("イベント受信開始に失敗しました。", "警告")
                    Exit Sub
                End If
                GsbSetEventButtonText("イベント受信停止")
            Else
                'イベント受信停止
                If GfnReceiveEnd() = False Then
                    ' GfnReceiveEnd returns False only when dispatching was already off.
                    Call clsJvCommon.gMessageExclamationShow("イベント受信停止に失敗しました。", "警告")
                    Exit Sub
                End If
                GsbSetEventButtonText("イベント受信開始")
            End If

        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            'フォームクローズフラグ
            mblnFormCloseFlg = True

            Me.Close()
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles JVEvtAvoid. For a nonblank key it marks the kind as receiving, queues entry id 1
    ''' with a data space built from the e0B16 selection, and asks for a receive run. A blank key
    ''' produces only the two log lines.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtAvoid(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtAvoidEvent) Handles AxJVLink1.JVEvtAvoid

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""
        Try

            GsbSetTxtOut("出走取消・競走除外通知イベント発生" + vbCrLf)

            ' Blank keys are ignored; the trimmed key is what JVRTOpen later receives.
            If e.bstr.Trim <> "" Then
                mblnJvAvoidStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                ' Only e0B16 is switched on after Init, and gfnGetDataSpaceString turns that
                ' selection into the data space passed to JVRTOpen.
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 1
                clsEventData.strLogTitle = "出走取消・競走除外"
                clsEventData.strEventTitle = "出走取消・競走除外通知イベント"
                clsEventData.strDataSpace = strDataSpace
                ' Once this field is set the record is complete. It is queued before the run is
                ' requested so that the thread's snapshot includes it; with dispatching off, it
                ' waits in the queue until GfnReceiveStart.
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            ' Runs in Finally, so the completion line is logged even when queuing or starting the
            ' thread throws.
            GsbSetTxtOut("出走取消・競走除外通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 2 and the e0B16 selection.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtCourseChange(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtCourseChangeEvent) Handles AxJVLink1.JVEvtCourseChange

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("コース変更通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvCourseChangeStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 2
                clsEventData.strLogTitle = "コース変更"
                clsEventData.strEventTitle = "コース変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("コース変更通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 3 and the e0B16 selection.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtJockeyChange(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtJockeyChangeEvent) Handles AxJVLink1.JVEvtJockeyChange

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("騎手変更通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvJockeyChangeStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 3
                clsEventData.strLogTitle = "騎手変更"
                clsEventData.strEventTitle = "騎手変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("騎手変更通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 4; this kind selects e0B12 instead of
    ''' e0B16.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtPay(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtPayEvent) Handles AxJVLink1.JVEvtPay

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("払戻確定通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvPayStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B12 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 4
                clsEventData.strLogTitle = "払戻確定"
                clsEventData.strEventTitle = "払戻確定通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("払戻確定通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 5 and the e0B16 selection.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtTimeChange(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtTimeChangeEvent) Handles AxJVLink1.JVEvtTimeChange
        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("発走時刻変更通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvTimeChangeStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 5
                clsEventData.strLogTitle = "発走時刻変更"
                clsEventData.strEventTitle = "発走時刻変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("発走時刻変更通知イベント完了" + vbCrLf)
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 6 and the e0B16 selection.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtWeather(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtWeatherEvent) Handles AxJVLink1.JVEvtWeather

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("天候馬場状態変更通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvWeatherStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 6
                clsEventData.strLogTitle = "天候馬場状態変更"
                clsEventData.strEventTitle = "天候馬場状態変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("天候馬場状態変更通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the JVEvtAvoid handler, with event id 7; this kind selects e0B11.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtWeight(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtWeightEvent) Handles AxJVLink1.JVEvtWeight
        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("馬体重発表通知イベント発生" + vbCrLf)

            If e.bstr.Trim <> "" Then
                mblnJvWeightStatus = True
                gstcJvDataChbn.Init()
                'データ種別
                gstcJvDataChbn.e0B11 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 7
                clsEventData.strLogTitle = "馬体重発表"
                clsEventData.strEventTitle = "馬体重発表通知イベント"
                clsEventData.strDataSpace = strDataSpace
                clsEventData.strKey = e.bstr.Trim

                'データセット
                Call mfnSetEventData(clsEventData)
                'リアルタイム受信処理実行
                Call msbRealReceiveExecute()
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("馬体重発表通知イベント完了" + vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the same snapshot-and-read pass as msbRealReceiveThreadMain, but it takes no queue
    ''' lock and removes nothing. The local table is returned as e.Result so that RunWorkerCompleted
    ''' removes exactly those keys.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim hashImajinishi As New Hashtable
        Dim clsEventData As New stcEventReceive

        Dim str As String
        Dim strKey As String

        Try
            GsbSetTxtOut("イベント受信バックグラウンドワーカー　実行イベント発生" + vbCrLf)

            'ウェイトフォーム表示
            RaiseEvent JvRealTimeWaitFormOpenEvent(Me, New EventArgs, "ウェイトフォーム表示")
            GsbSetTxtOut("ウェイトフォーム表示イベント発行完了" + vbCrLf)

            'データ取得対象をテーブルより辞書型に移動
            For Each str In mhashEvent.Keys
                'データ読み込み・取り込み実行
                clsEventData = mhashEvent.Item(str)
                'データセット
                hashImajinishi.Add(str, clsEventData)
            Next
            'データセット
            For Each strKey In hashImajinishi.Keys
                'データ読み込み・取り込み実行
                clsEventData = hashImajinishi.Item(strKey)
                ' Entries are read in Hashtable enumeration order, which does not follow the
                ' timestamp keys, so notices are not necessarily read in arrival order.
                GsbSetTxtOut(clsEventData.strLogTitle & vbCrLf)
                Call MsbGetJvDataRealTime(clsEventData.strLogTitle, clsEventData.strDataSpace, clsEventData.strKey)
            Next
            GsbSetTxtOut("ＪＶデータ読み込みメイン完了" + vbCrLf)
            e.Result = hashImajinishi

        Catch ex As Exception

            GsbSetTxtOut(ex.ToString & vbCrLf)
            ' 999 marks the failure. RunWorkerCompleted reads e.Result only when the run was
            ' neither cancelled nor failed, so this value is never cast to Hashtable there.
            e.Result = 999
            e.Cancel = True
            BackgroundWorker1.CancelAsync()
        Finally
            GsbSetTxtOut("イベント受信バックグラウンドワーカー　実行イベント完了" + vbCrLf)
        End Try


    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try

        Catch ex As Exception
            GsbSetTxtOut(ex.ToString & vbCrLf)
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker. It removes the processed keys from the queue,
    ''' clears one per-kind flag, and either logs a cancellation or raises JvRealTimeEvent. Finally
    ''' closes the wait form and rearms Timer1 while dispatching is on.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim hashImajinishi As Hashtable = Nothing
        Dim clsEventData As New stcEventReceive
        Dim strKey As String
        Dim strMessage As String = ""

        Try
            'イベント受信状態のイベント受信開始
            mblnEventStatus = True
            GsbSetTxtOut("イベント受信バックグラウンドワーカー　完了イベント発生" + vbCrLf)
            'イベント設定クリア
            clsEventData.intEventId = 0
            clsEventData.strLogTitle = ""
            clsEventData.strEventTitle = ""
            clsEventData.strDataSpace = ""
            clsEventData.strKey = ""

            'イベント設定ディクショナリをイベント設定テーブルに移動
            If e.Cancelled = False AndAlso e.Error Is Nothing Then
                ' e.Result is read only when the run neither cancelled nor failed, because the
                ' property throws in those cases. Otherwise an empty table makes the removal loop
                ' do nothing, and every entry stays queued for a retry.
                hashImajinishi = e.Result
            Else
                hashImajinishi = New Hashtable
            End If
            For Each strKey In hashImajinishi.Keys
                'データ読み込み・取り込み実行
                clsEventData = hashImajinishi.Item(strKey)
                'データ消し込み
                If mhashEvent.ContainsKey(strKey) = True Then
                    mhashEvent.Remove(strKey)
                End If
            Next
            GsbSetTxtOut("イベント受信情報データ残件数：" & mhashEvent.Count & " 件" + vbCrLf)

            'イベント受信状態のイベント終了
            mblnEventStatus = False
            '現在受信イベントフラグ設定
            Select Case clsEventData.intEventId
                ' clsEventData holds the entry read last in the loop above. When the table was
                ' empty it holds the cleared value with id 0, and then no flag changes.
                Case 1
                    '出走取消・競走除外通知イベント受信中　中止
                    mblnJvAvoidStatus = False
                Case 2
                    'コース変更通知イベント受信中　中止
                    mblnJvCourseChangeStatus = False
                Case 3
                    '騎手変更通知イベント受信中　中止
                    mblnJvJockeyChangeStatus = False
                Case 4
                    '払戻確定通知イベント受信中　中止
                    mblnJvPayStatus = False
                Case 5
                    '発走時刻変更通知イベント受信中　中止
                    mblnJvTimeChangeStatus = False
                Case 6
                    '天候馬場状態変更通知イベント受信中　中止
                    mblnJvWeatherStatus = False
                Case 7
                    '馬体重発表通知イベント受信中　中止
                    mblnJvWeightStatus = False
            End Select

            If e.Cancelled OrElse e.Error IsNot Nothing Then
                ' When no entry was processed the title is blank, and the message is only the
                ' cancellation text.
                If clsEventData.strLogTitle.Trim <> "" Then
                    strMessage = clsEventData.strLogTitle & "が"
                End If
                strMessage = strMessage + "キャンセルされました。"
                GsbSetTxtOut(strMessage & vbCrLf)
            Else
                'イベント設定情報のデータスペース名のデータ確定処理実行
                RaiseEvent JvRealTimeEvent(Me, New EventArgs, clsEventData.strEventTitle, clsEventData.strDataSpace)
            End If

        Catch ex As Exception
            GsbSetTxtOut(ex.ToString & vbCrLf)
            clsJvCommon.gExceptionMessage(ex)
        Finally
            ' Raised from Finally, so it pairs with the open event raised at the start of DoWork
            ' even when the run fails.
            RaiseEvent JvRealTimeWaitFormCloseEvent(Me, New EventArgs, "ウェイトフォーム閉じる")

            GsbSetTxtOut("ウェイトフォーム閉じるイベント発行完了" + vbCrLf)
            'イベント受信状態のイベント終了
            mblnEventStatus = False

            GsbSetTxtOut("イベント受信バックグラウンドワーカー　完了イベント完了" + vbCrLf)
            ' Rearming the timer lets Timer1_Tick pick up notices queued while this run was busy.
            If mblnJvRTOpenFlg = True Then
                Call GsbTimerStart()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Timer1 serves as a retry loop. It disables itself on entry and starts a run for leftover
    ''' entries once the previous thread has ended. It re-enables itself only when that thread is
    ''' still alive, and each finished run rearms it in its Finally.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Try
            'タイマー停止( ;無操作)
            Call GsbTimerStop()

            ' An empty queue leaves the timer off until a run's Finally or GfnReceiveStart turns
            ' it on again.
            If mhashEvent.Count > 0 Then
                ' Follows the kind of run that started last, so leftovers go to msbTestThreadMain
                ' after a test run and to msbRealReceiveThreadMain after a real one.
                If mblnTestThreadFlg = False Then
                    If IsNothing(mthrReceive) = True Then
                        'イベント情報が残っている場合は再度イベント実行
                        Call msbRealReceiveExecute()
                    Else
                        If mthrReceive.IsAlive = False Then
                            GsbSetTxtOut("タイマーでの受信スレッド開始" + vbCrLf)
                            Call msbRealReceiveExecute()
                        Else
                            GsbSetTxtOut("■　タイマーでの受信スレッド完了待ち発生　■" + vbCrLf)
                            ' Retries on the next tick instead of waiting for the thread here,
                            ' which would block the UI thread.
                            Call GsbTimerStart()
                        End If
                    End If
                Else
                    If IsNothing(mthrReceive) = True Then
                        'イベント情報が残っている場合は再度イベント実行
                        Call MsbTestThreadExecute()
                    Else
                        If mthrReceive.IsAlive = False Then
                            GsbSetTxtOut("タイマーでのテストスレッド開始" + vbCrLf)
                            Call MsbTestThreadExecute()
                        Else
                            GsbSetTxtOut("■　タイマーでのテストスレッド完了待ち発生　■" + vbCrLf)
                            Call GsbTimerStart()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queues a simulated notice for the checked radio button, using the key typed in txtKey, and
    ''' starts the test thread. If no button is checked, the entry has id 0 and a blank data space,
    ''' so no status flag is set for it.
    ''' </summary>
    Private Sub btnTestThread_Click(sender As Object, e As System.EventArgs) Handles btnTestThread.Click

        Dim gstcJvDataChbn As gstcDataShubetuId
        Dim clsEventData As New stcEventReceive

        Dim strDataSpace As String = ""

        Try
            GsbSetTxtOut("テストスレッドイベント発生" + vbCrLf)

            If rdoTest01.Checked = True Then
                'ラジオボタン01 出走取消・競走除外通知イベント
                mblnJvAvoidStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 1
                clsEventData.strLogTitle = "出走取消・競走除外"
                clsEventData.strEventTitle = "出走取消・競走除外通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest02.Checked = True Then
                'ラジオボタン02 コース変更通知イベント
                mblnJvCourseChangeStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 2
                clsEventData.strLogTitle = "コース変更"
                clsEventData.strEventTitle = "コース変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest03.Checked = True Then
                'ラジオボタン
                mblnJvJockeyChangeStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 3
                clsEventData.strLogTitle = "騎手変更"
                clsEventData.strEventTitle = "騎手変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest04.Checked = True Then
                'ラジオボタン
                mblnJvPayStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B12 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 4
                clsEventData.strLogTitle = "払戻確定"
                clsEventData.strEventTitle = "払戻確定通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest05.Checked = True Then
                'ラジオボタン
                mblnJvTimeChangeStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 5
                clsEventData.strLogTitle = "発走時刻変更"
                clsEventData.strEventTitle = "発走時刻変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest06.Checked = True Then
                'ラジオボタン
                mblnJvWeatherStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B16 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 6
                clsEventData.strLogTitle = "天候馬場状態変更"
                clsEventData.strEventTitle = "天候馬場状態変更通知イベント"
                clsEventData.strDataSpace = strDataSpace
            ElseIf rdoTest07.Checked = True Then
                'ラジオボタン
                mblnJvWeightStatus = True
                gstcJvDataChbn.Init()
                gstcJvDataChbn.e0B11 = geReadKbn.ReadOn
                strDataSpace = gfnGetDataSpaceString(gstcJvDataChbn)
                clsEventData.intEventId = 7
                clsEventData.strLogTitle = "馬体重発表"
                clsEventData.strEventTitle = "馬体重発表通知イベント"
                clsEventData.strDataSpace = strDataSpace
            End If

            clsEventData.strKey = ""

            ' A blank key is queued as well. msbTestThreadMain then skips the data read for it but
            ' still removes the entry and raises JvRealTimeEvent.
            clsEventData.strKey = txtKey.Text.Trim

            'データセット
            Call mfnSetEventData(clsEventData)
            'リアルタイム受信処理実行
            Call MsbTestThreadExecute()

        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        Finally
            GsbSetTxtOut("テストスレッドイベント終了" + vbCrLf)
        End Try

    End Sub
    ''' <summary>
    ''' データベース整合性チェック
    ''' </summary>
    ''' <returns>True:整合性あり/False:整合性エラー</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseCheck() As Boolean
        Try
            ' Both database helpers forward to clsDbCreate with the path given through DbPath, so
            ' DbPath must be set before either is called.
            Return clsDbCreate.GfnDatabaseCheck(mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' データベース更新処理
    ''' </summary>
    ''' <param name="pstrVersion">"":全てのバージョンアップ中で最新アプリケーションを対象としバージョンアップ実行</param>
    ''' <returns>True:正常/False:異常</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseConvert(Optional ByVal pstrVersion As String = "") As Boolean
        Try
            ' An empty pstrVersion is passed through unchanged; clsDbCreate decides what it
            ' selects.
            Return clsDbCreate.GfnDatabaseConvert(pstrVersion, mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' リアルタイム系ＪＶInit及び、ＪＶＷａｔｃｈＥｖｅｎｔの設定処理
    ''' </summary>
    ''' <param name="pblnReceive">True:JVInit,JVWatchEvent/False:JVInitのみ</param>
    ''' <returns>True:正常/False:異常</returns>
    ''' <remarks></remarks>
    Public Function gfnJvInit(ByVal pblnReceive As Boolean) As Boolean

        Dim lngReutrnCode As Integer

        Try
            ' JVInit must succeed before JVWatchEvent. A nonzero code is kept in mstcJvErrInfo so
            ' that Load can show it after this returns False.
            lngReutrnCode = AxJVLink1.JVInit(mstrJvLinkSid)
            If lngReutrnCode <> 0 Then
                mstcJvErrInfo.lngReutrnCode = lngReutrnCode
                mstcJvErrInfo.strMethodName = "JVInit"
                mstcJvErrInfo.strTitle = "JVInitエラー"
                GsbSetTxtOut("JVInitエラー：" & lngReutrnCode & vbCrLf)
                Return False
            End If
            ' Set even when pblnReceive is False, which leaves dispatching off; with True, the
            ' text switches to the stop label below once the watch runs.
            Call GsbSetEventButtonText("イベント受信開始")

            If pblnReceive = True Then
                'イベント受信開始
                lngReutrnCode = AxJVLink1.JVWatchEvent()

                ' On failure the start label stays, while mblnJvRTOpenFlg and mblnFormCloseFlg
                ' keep their earlier values.
                If lngReutrnCode <> 0 Then
                    mstcJvErrInfo.lngReutrnCode = lngReutrnCode
                    mstcJvErrInfo.strMethodName = "JVWatchEvent"
                    mstcJvErrInfo.strTitle = "JVWatchEventエラー"
                    GsbSetTxtOut("JVWatchEventエラー：" & lngReutrnCode & vbCrLf)

                    Return False
                End If
                'イベント通知開始
                '   ↑↑↑↓↓↓
                GsbSetTxtOut("■■■↓↓↓　イベント通知を開始　↓↓↓■■■" & vbNewLine)
                'フラグセット
                mblnFormCloseFlg = True
                ' Receiving is on with the watch, as the button's text below says.
                mblnJvRTOpenFlg = True

                'イベント受信開始ボタンの文字列設定
                Call GsbSetEventButtonText("イベント受信停止")
            End If

            ' Reaching here with pblnReceive True means the user can now close the form, and
            ' notices are dispatched as soon as they arrive.
            Return True

        Catch ex As Exception
            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' 表示内容追記
    ''' </summary>
    ''' <param name="pstrValue">追記内容</param>
    ''' <remarks></remarks>
    Public Sub GsbSetTxtOut(ByVal pstrValue As String)
        Try

            ' Invoke is synchronous: the worker waits until the UI thread has written the debug
            ' log and appended the text, so lines appear in call order across threads.
            If Me.InvokeRequired Then   'マルチスレッド・別スレッドからの呼び込み時の対応
                Dim dlg As New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)
                Me.Invoke(dlg, New Object() {pstrValue})
            Else
                'デバッグログに書込
                clsDbCreate.gGalnoLio.GsbDebug(pstrValue)
                txtOut.AppendText(pstrValue)
            End If
        Catch ex As Exception

            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' ＪＶＬｉｎｋ＿ＪＶＲｅａｄ呼び出し
    ''' </summary>
    ''' <param name="PstrBuff">バッファ</param>
    ''' <param name="PintBuffSize">バッファサイズ</param>
    ''' <param name="PstrFileName">ファイル名</param>
    ''' <param name="PintResult">取得結果</param>
    ''' <remarks></remarks>
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
        Try

            ' JVRead always runs on the UI thread, which owns the ActiveX control, even when the
            ' import loop runs on the worker.
            If Me.InvokeRequired Then   'マルチスレッド・別スレッドからの呼び込み時の対応
                Dim dlg As New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)
                Dim obj() As Object = {PstrBuff, PintBuffSize, PstrFileName, PintResult}
                ' Invoke writes the ByRef outputs back into obj. Copying the four elements back is
                ' how the caller receives the buffer, size, file name and result code.
                Me.Invoke(dlg, obj)
                PstrBuff = obj(0)
                PintBuffSize = obj(1)
                PstrFileName = obj(2)
                PintResult = obj(3)
            Else

                'データ読み込み
                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)

            End If

        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' イベント受信ボタンの文字列設定
    ''' </summary>
    ''' <param name="pstrValue">追記内容</param>
    ''' <remarks></remarks>
    Public Sub GsbSetEventButtonText(ByVal pstrValue As String)
        Try

            If Me.InvokeRequired Then   'マルチスレッド・別スレッドからの呼び込み時の対応
                Dim dlg As New GsbSetEventButtonTextDelegate(AddressOf GsbSetEventButtonText)
                Me.Invoke(dlg, New Object() {pstrValue})
            Else
                btnEvent.Text = pstrValue
            End If
        Catch ex As Exception

            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' タイマー設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GsbTimerStart()
        Try

            If Me.InvokeRequired Then   'マルチスレッド・別スレッドからの呼び込み時の対応
                Dim dlg As New GsbTimerStartDelegate(AddressOf GsbTimerStart)
                Me.Invoke(dlg)
            Else
                ' Timer1 is a Windows Forms timer, so it is switched on and off on the UI thread,
                ' and its Tick fires there.
                Timer1.Enabled = True
            End If
        Catch ex As Exception

            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' タイマー停止
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GsbTimerStop()
        Try

            If Me.InvokeRequired Then   'マルチスレッド・別スレッドからの呼び込み時の対応
                Dim dlg As New GsbTimerStopDelegate(AddressOf GsbTimerStop)
                Me.Invoke(dlg)
            Else
                Timer1.Enabled = False
            End If
        Catch ex As Exception

            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' データダウンロード実行
    ''' </summary>
    ''' <param name="PstrDataSpace">データ取得範囲</param>
    ''' <remarks></remarks>
    Private Sub MsbGetJvDataRealTime(ByVal PstrTitle As String, ByVal PstrDataSpace As String, ByVal PstrKey As String)

        ' Times one read-and-import pass for a queued entry, optionally with a frmWait window
        ' around it. The Boolean result and PlngResult of MfnGetJvDataRealTimeRead are not used
        ' here, so failures show only in the log.
        Dim dtmStartTime As DateTime = Now
        Dim dtmEndTime As DateTime = Nothing
        Dim intReadType As geReadType
        Dim lngResult As Long = 0
        Dim frmWaitForm As frmWait = Nothing
        Dim strElapsedTime As String = ""

        Try
            ' Every queued read uses the real-time read type.
            intReadType = geReadType.ReadTypeRealTime

            'ウェイトフォーム表示
            If mblnWaitFormShow = True Then
                frmWaitForm = New frmWait
                frmWaitForm.Cancel = False
                frmWaitForm.CancelBtn = False
                frmWaitForm.Show()
            End If

            GsbSetTxtOut("JV-Data読み込み（" & PstrTitle & "）" & vbCrLf)
            GsbSetTxtOut("データ設定開始時間：" & dtmStartTime & vbCrLf)

            'データ読み込み・取り込み実行
            Call MfnGetJvDataRealTimeRead(intReadType, lngResult, PstrTitle, PstrDataSpace, PstrKey)

            dtmEndTime = Now
            ' Counts whole seconds only. For example, a start at 10:00:05 and an end at 10:00:47
            ' give 42, so the log shows 42秒.
            strElapsedTime = strElapsedTime & DateDiff(DateInterval.Second, dtmStartTime, dtmEndTime) & "秒"
            GsbSetTxtOut("データ設定終了時間：" & dtmEndTime & vbCrLf)
            GsbSetTxtOut("経過時間：" & strElapsedTime & vbCrLf)

        Catch ex As Exception
            Throw ex
        Finally
            ' Guarded by the same flag that created the window, so it is closed and disposed even
            ' when the read throws.
            If mblnWaitFormShow = True Then
                frmWaitForm.Close()
                frmWaitForm.Dispose()
                frmWaitForm = Nothing
            End If
        End Try

    End Sub
    ''' <summary>
    ''' データ読み込み・取り込み実行　速報系
    ''' </summary>
    ''' <param name="pintReadType">読み込み種別</param>
    ''' <param name="PlngResult">処理結果</param>
    ''' <returns>True:成功/False:失敗</returns>
    ''' <remarks></remarks>
    Private Function MfnGetJvDataRealTimeRead(ByVal pintReadType As geReadType, ByRef PlngResult As Long, ByVal PstrTitle As String, ByVal PstrDataSpace As String, ByVal PstrKey As String) As Boolean

        Dim blnOpenFlg As Boolean = False

        Try
            'データダウンロード
            If MfnGetJvDataRealTimeDownLoad(PlngResult, PstrTitle, PstrDataSpace, PstrKey) = False Then
                GsbSetTxtOut("速報系データダウンロード失敗（データ種別：" & PstrDataSpace & "）" & vbCrLf)
                Return False
            End If
            GsbSetTxtOut("速報系ダウンロード完了（データ種別：" & PstrDataSpace & "）" & vbCrLf)
            ' Set only after JVRTOpen has succeeded, so the JVClose in Finally runs only for an
            ' open stream; a failed open returns before this line.
            blnOpenFlg = True

            'データ取り込み
            If mfnJvDataSokuhouToDataBaseBgw(pintReadType, PlngResult) = False Then
                GsbSetTxtOut("速報系データ取り込み失敗（データ種別：" & PstrDataSpace & "）" & vbCrLf)
                Return False
            End If
            GsbSetTxtOut("速報系データ正常取り込み（データ種別：" & PstrDataSpace & "）" & vbCrLf)

            Return True

        Catch ex As Exception
            Throw ex
        Finally
            If blnOpenFlg = True Then
                ' Runs after success, after an import failure or after an exception, so each
                ' stream is closed before the next queued entry opens its own.
                AxJVLink1.JVClose()
            End If
        End Try

    End Function
    ''' <summary>
    ''' データダウンロード実行　速報系
    ''' </summary>
    ''' <param name="PlngResult">-1:失敗/5:該当データなし</param>
    ''' <returns>True:成功/False:失敗</returns>
    ''' <remarks></remarks>
    Private Function MfnGetJvDataRealTimeDownLoad(ByRef PlngResult As Long, ByVal PstrTitle As String, ByVal PstrDataSpace As String, ByVal PstrKey As String) As Boolean

        Dim lngReutrnCode As Integer
        Dim lngFileCount As Integer


        Try

            Me.GsbSetTxtOut("データ種別：" & PstrDataSpace & "、キー：" & PstrKey & vbCrLf)

            lngReutrnCode = AxJVLink1.JVRTOpen(PstrDataSpace, PstrKey)

            ' JVRTOpen results: below -1 is an error and sets PlngResult to -1, exactly -1 means
            ' no data for this key and sets it to 5, and anything else continues. Both failures
            ' return False, so the caller logs a download failure.
            If lngReutrnCode < -1 Then
                mstcJvErrInfo.lngReutrnCode = lngReutrnCode
                mstcJvErrInfo.strMethodName = "JVRTOpen"
                mstcJvErrInfo.strTitle = "JVRTOpenエラー"

                PlngResult = -1
                Me.GsbSetTxtOut("JVRTOpen失敗（データ種別：" & PstrDataSpace & "）" & vbCrLf)

                Return False
            ElseIf lngReutrnCode = -1 Then
                PlngResult = 5
                Me.GsbSetTxtOut("JVRTOpen失敗（該当データなし）（データ種別：" & PstrDataSpace & "）" & vbCrLf)

                Return False
            End If
            ' The JVStatus poll runs only while lngFileCount is positive. It checks every 120 ms
            ' until the status reaches that count; a negative status records the error and returns
            ' False.
            If lngFileCount > 0 Then
                While lngReutrnCode < lngFileCount
                    lngReutrnCode = AxJVLink1.JVStatus()
                    If lngReutrnCode < 0 Then
                        mstcJvErrInfo.lngReutrnCode = lngReutrnCode
                        mstcJvErrInfo.strMethodName = "JVStatus"
                        mstcJvErrInfo.strTitle = "JVStatusエラー"

                        PlngResult = -1
                        Return False
                    End If

                    Threading.Thread.Sleep(120)
                End While
            End If

            Return True
        Catch ex As Exception

            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' JVDataベース表変換処理 & JVDataMart表変換処理
    ''' </summary>
    ''' <param name="pintReadType">読み込み種別</param>
    ''' <param name="PlngResult">0:正常/-1:ファイル読み込みエラー/-2:ファイル書き込みエラー</param>
    ''' <returns>True:正常/False:異常</returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataSokuhouToDataBaseBgw(ByVal pintReadType As geReadType, ByRef PlngResult As Long) As Boolean


        ' The three converters share clsDbCreate.gBriraRen's path and are handed to
        ' gfnDownLoadDataWrite for each record; Finally disposes all three whatever the outcome.
        Dim dbConvert_JVLink As BriraRenDiv.BriraRenDiv
        Dim dbConvert_DataMart As BriraRenDiv.BriraRenDiv
        Dim dbConvert_DataBase As BriraRenDiv.BriraRenDiv

        ' The buffer size is passed to JVRead by reference on every call.
        Dim lngBuffSize As Integer = 102892
        Dim lngReadCount As Integer = 0
        ' Starts at 1 only so that the loop is entered; from the first read on it holds JVRead's
        ' return code.
        Dim lngFileCount As Integer = 1
        Dim lngMaxFileCount As Integer = 0
        Dim lngFileChenge As Integer = 0

        Dim strBuff As String = ""
        Dim strStatus As String = ""
        Dim strFileName As String = ""

        Dim strTblJvShubetu As String = ""
        Dim strErrExec As String = ""
        Dim strDummy As String = ""
        Dim strTblName As String = ""
        Dim RecordBuffer As Object = Nothing
        Dim track_BN_BANUSI As JVLink_Stluct.JV_BN_BANUSI = Nothing
        Dim track_CS_COURSE As JVLink_Stluct.JV_CS_COURSE = Nothing
        Dim track_RA_RACE As JVLink_Stluct.JV_RA_RACE = Nothing
        Dim track_SE_RACE_UMA As JVLink_Stluct.JV_SE_RACE_UMA = Nothing

        dbConvert_JVLink = New BriraRenDiv.BriraRenDiv
        dbConvert_DataMart = New BriraRenDiv.BriraRenDiv
        dbConvert_DataBase = New BriraRenDiv.BriraRenDiv
        dbConvert_JVLink.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        dbConvert_DataMart.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        dbConvert_DataBase.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        Try

            While lngFileCount <> 0
                'JvReadの変換と保存を行う処理
                '①JVLinkのバッファから1件を変数に格納
                strBuff = ""
                ' The read goes through GsbJvLinkJvRead so that JVRead runs on the UI thread, even
                ' though this loop runs on the worker.
                Call GsbJvLinkJvRead(strBuff, lngBuffSize, strFileName, lngFileCount)

                ' JVRead codes: below -1 is an error, 0 ends all files, -1 is a file switch with
                ' no record, and a positive value means a record is in strBuff.
                If lngFileCount < -1 Then
                    Call frmDllCommon.gJvErrorMessage(lngFileCount, "JVRead", "JVReadエラー")
                    mstcJvErrInfo.lngReutrnCode = lngFileCount
                    mstcJvErrInfo.strMethodName = "JVRead"
                    mstcJvErrInfo.strTitle = "JVReadエラー"
                    PlngResult = -1
                    Return False
                ElseIf lngFileCount = 0 Then
                    GsbSetTxtOut("全ファイル読み込み完了" + vbCrLf)
                    Exit While
                ElseIf lngFileCount = -1 Then
                    GsbSetTxtOut("ファイル切り替え発生：" & strFileName.ToString & vbCrLf)
                    ' Counted for the summary line; the loop then reads again.
                    lngFileChenge = lngFileChenge + 1
                Else
                    ' The first two characters name the record kind; for example, a buffer
                    ' beginning "RA" gives "RA". A buffer shorter than two characters makes
                    ' Substring throw, and the exception propagates to the caller.
                    strTblJvShubetu = strBuff.Substring(0, 2)
                    RecordBuffer = Nothing
                    strDummy = ""


                    'gstcJvDataFormatの構造体に値を設定する
                    gsbGetStluct4X0_RecShubetu(strTblJvShubetu, RecordBuffer, strDummy)
                    'レコード種別に関連するテーブル名の取得
                    strTblName = gfnGetDbTableName(strTblJvShubetu, strErrExec)
                    'ImageTableに書込み //
                    Call frmDllCommon.gfnWriteImageTableInfo(strTblJvShubetu, strBuff)
                    '追加処理が必要なファイルのみ処理する
                    If strTblName.Trim <> "" Then
                        '現在のレコードに対して追加処理を行う
                        'データセット
                        If Not RecordBuffer Is Nothing Then

                            ' The record is converted only when a structure exists for its kind;
                            ' otherwise the raw buffer is written. Every record reaches the
                            ' image-table write, but only kinds with a table name reach this
                            ' block.
                            RecordBuffer.SetData(strBuff)           '変換前データセット
                            strBuff = RecordBuffer.GetConvData()    '変換
                            RecordBuffer = Nothing
                        End If

                        ' A False result ends the import. For result -2, the method name in
                        ' mstcJvErrInfo is replaced by whatever gfnGetDbTableName left in
                        ' strErrExec.
                        If frmDllCommon.gfnDownLoadDataWrite(strTblJvShubetu, strTblName, strBuff, strDummy, PlngResult, _
                                                             dbConvert_DataMart, dbConvert_JVLink, dbConvert_DataBase, _
                                                             clsDbCreate.gBriraRen, False) = False Then
                            If PlngResult = -2 Then
                                mstcJvErrInfo.strMethodName = strErrExec
                            End If
                            Return False
                        End If
                    End If
                End If
                'リード回数の増加
                lngReadCount = lngReadCount + 1

            End While
            ' The loop count includes file-switch reads. For example, 10 records in two files with
            ' one switch give 11, because the final 0 read exits before the count.
            GsbSetTxtOut("ループ回数：" & lngReadCount.ToString & " 回、ファイル切り替えの数：" & lngFileChenge.ToString & vbCrLf)
            ' The hh format is the 12-hour clock, with no AM/PM marker.
            GsbSetTxtOut("インデックスソート開始時間：" & Now().ToString("yyyy/MM/dd hh:mm:ss") + vbCrLf)
            ' The index sort runs once after all records, not after each record.
            clsDbCreate.gBriraRen.DbIndexSort(False)
            GsbSetTxtOut("インデックスソート終了時間：" & Now().ToString("yyyy/MM/dd hh:mm:ss") + vbCrLf)

            Return True


        Catch ex As Exception
            Throw ex
        Finally

            dbConvert_JVLink.Dispose()
            dbConvert_JVLink = Nothing
            dbConvert_DataMart.Dispose()
            dbConvert_DataMart = Nothing
            dbConvert_DataBase.Dispose()
            dbConvert_DataBase = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Raises JvRealTimeEvent on the UI thread with fixed test values, without queuing or reading
    ''' anything.
    ''' </summary>
    Private Sub btnTestEvent_Click(sender As System.Object, e As System.EventArgs) Handles btnTestEvent.Click
        Try
            'イベント受信発行
            RaiseEvent JvRealTimeEvent(Me, New EventArgs, "テストイベント発行ボタンクリックイベント", "TestEvent")
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the wait-form open event on the UI thread, so subscribers can be tested without a
    ''' receive run.
    ''' </summary>
    Private Sub btnWaitFormOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnWaitFormOpen.Click
        Try
            'ウェイトフォーム表示
            RaiseEvent JvRealTimeWaitFormOpenEvent(Me, New EventArgs, "ウェイトフォーム表示ボタンクリックイベント")
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the wait-form close event on the UI thread; it pairs with the open button above.
    ''' </summary>
    Private Sub btnWaitFormClose_Click(sender As System.Object, e As System.EventArgs) Handles btnWaitFormClose.Click
        Try
            'ウェイトフォーム閉じる
            RaiseEvent JvRealTimeWaitFormCloseEvent(Me, New EventArgs, "ウェイトフォーム表閉じるボタンクリックイベント")
        Catch ex As Exception
            '例外が発生時エラー表示   //
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a boxed copy of the record under a 17-digit key made of year, month, day, 12-hour hour,
    ''' minute, second and millisecond.
    ''' </summary>
    Private Sub mfnSetEventData(ByRef pstcEventData As stcEventReceive)

        Dim strEventKey As String = ""

        Try

            ' The lock is held while searching for a free key, so two notices in the same
            ' millisecond get distinct keys. The second one spins until the clock yields an unused
            ' value, which can take as long as one update interval of the system clock.
            SyncLock mhashEvent.SyncRoot
                While True
                    strEventKey = Now().ToString("yyyyMMddhhmmssfff")
                    If mhashEvent.ContainsKey(strEventKey) = False Then
                        Exit While
                    End If
                End While

                mhashEvent.Add(strEventKey, pstcEventData)
            End SyncLock

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Turns dispatching on and returns False when it was already on. A waiting backlog is not
    ''' started directly but through Timer1, whose Tick starts the thread.
    ''' </summary>
    Public Function GfnReceiveStart() As Boolean

        Try

            If mblnJvRTOpenFlg = True Then
                Return False
            End If

            mblnJvRTOpenFlg = True

            If mhashEvent.Count > 0 Then
                Call GsbTimerStart()
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Turns dispatching off and stops Timer1. The JV-Link watch stays open, so notices keep being
    ''' queued, but no new run starts until GfnReceiveStart. A run already in progress finishes and
    ''' does not rearm the timer.
    ''' </summary>
    Public Function GfnReceiveEnd() As Boolean

        Try

            If mblnJvRTOpenFlg = False Then
                Return False
            End If

            mblnJvRTOpenFlg = False
            Call GsbTimerStop()

            Return True

        Catch ex As Exception

            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' With dispatching off the entry simply stays queued. Otherwise only one thread runs at a
    ''' time: a new one is created when none exists or the last one has ended. If one is alive the
    ''' request is only logged, and that thread's Finally rearms Timer1 so the new entry is handled
    ''' on a later tick.
    ''' </summary>
    Private Sub msbRealReceiveExecute()
        Try
            'JVリアルタイム処理中状態管理フラグチェック
            If mblnJvRTOpenFlg = False Then
                Exit Sub
            End If

            If IsNothing(mthrReceive) = True Then
                'イベント情報が残っている場合は再度イベント実行
                mthrReceive = New Thread(AddressOf msbRealReceiveThreadMain)
                ' Marked as a background thread, so a running thread does not keep the process
                ' alive after the forms close.
                mthrReceive.Priority = ThreadPriority.Highest
                mthrReceive.IsBackground = True

                'スレッド開始
                mthrReceive.Start()
            Else
                If mthrReceive.IsAlive = True Then
                    GsbSetTxtOut("■受信スレッド実行中■" + vbCrLf)
                Else
                    mthrReceive = Nothing
                    'イベント情報が残っている場合は再度イベント実行
                    mthrReceive = New Thread(AddressOf msbRealReceiveThreadMain)
                    mthrReceive.Priority = ThreadPriority.Highest
                    mthrReceive.IsBackground = True

                    'スレッド開始
                    mthrReceive.Start()
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Worker entry for real notices. Every control update and JVRead goes through Invoke, while
    ''' the three events are raised on this thread, so subscribers must marshal any UI work
    ''' themselves.
    ''' </summary>
    Private Sub msbRealReceiveThreadMain()

        Dim hashImajinishi As New Hashtable
        Dim clsEventData As New stcEventReceive

        Dim str As String
        Dim strKey As String

        Try
            'イベント受信状態のイベント受信開始
            mblnEventStatus = True
            ' Tells Timer1_Tick to use this real path for leftovers.
            mblnTestThreadFlg = False

            GsbSetTxtOut("受信スレッド開始" & vbCrLf)

            'ウェイトフォーム表示
            RaiseEvent JvRealTimeWaitFormOpenEvent(Me, New EventArgs, "ウェイトフォーム表示")
            GsbSetTxtOut("ウェイトフォーム表示イベント発行完了" + vbCrLf)


            'データ取得対象をテーブルより辞書型に移動
            SyncLock mhashEvent.SyncRoot
                ' The snapshot is taken under the lock and read outside it, so the UI-thread
                ' handlers are not blocked during a long import.
                For Each str In mhashEvent.Keys
                    'データ読み込み・取り込み実行
                    clsEventData = mhashEvent.Item(str)
                    'データセット
                    hashImajinishi.Add(str, clsEventData)
                Next
            End SyncLock

            ' Entries are read in Hashtable enumeration order, not in timestamp order.
            For Each strKey In hashImajinishi.Keys
                'データ読み込み・取り込み実行
                clsEventData = hashImajinishi.Item(strKey)
                GsbSetTxtOut(clsEventData.strLogTitle & vbCrLf)
                Call MsbGetJvDataRealTime(clsEventData.strLogTitle, clsEventData.strDataSpace, clsEventData.strKey)
            Next

            GsbSetTxtOut("ＪＶデータ読み込み／書き込み完了" + vbCrLf)

            'データ消し込み
            SyncLock mhashEvent.SyncRoot
                ' Only the snapshot keys are removed, so notices queued during the read stay for
                ' the next run.
                For Each strKey In hashImajinishi.Keys
                    'データ読み込み・取り込み実行
                    clsEventData = hashImajinishi.Item(strKey)

                    'データ消し込み
                    If mhashEvent.ContainsKey(strKey) = True Then
                        mhashEvent.Remove(strKey)
                    End If
                Next
            End SyncLock
            GsbSetTxtOut("イベント受信情報データ残件数：" & mhashEvent.Count & " 件" + vbCrLf)

            'イベント受信状態のイベント終了
            mblnEventStatus = False

            ' Flags are cleared and events raised only after every entry has been read and
            ' removed. An exception before this point skips both and leaves the flags set; if it
            ' happens before the removal, the entries also stay queued for the rearmed timer.
            For Each strKey In hashImajinishi.Keys
                clsEventData = hashImajinishi.Item(strKey)

                '現在受信イベントフラグ設定
                Select Case clsEventData.intEventId
                    Case 1
                        '出走取消・競走除外通知イベント受信中　中止
                        mblnJvAvoidStatus = False
                    Case 2
                        'コース変更通知イベント受信中　中止
                        mblnJvCourseChangeStatus = False
                    Case 3
                        '騎手変更通知イベント受信中　中止
                        mblnJvJockeyChangeStatus = False
                    Case 4
                        '払戻確定通知イベント受信中　中止
                        mblnJvPayStatus = False
                    Case 5
                        '発走時刻変更通知イベント受信中　中止
                        mblnJvTimeChangeStatus = False
                    Case 6
                        '天候馬場状態変更通知イベント受信中　中止
                        mblnJvWeatherStatus = False
                    Case 7
                        '馬体重発表通知イベント受信中　中止
                        mblnJvWeightStatus = False
                End Select

                'イベント設定情報のデータスペース名のデータ確定処理実行
                RaiseEvent JvRealTimeEvent(Me, New EventArgs, clsEventData.strEventTitle, clsEventData.strDataSpace)
            Next

        Catch ex As ThreadAbortException
            ' Reached when FormClosed aborts the thread; the Finally below still runs.
            GsbSetTxtOut("スレッド強制終了が発生しました。" & vbCrLf)
        Catch ex As Exception
            GsbSetTxtOut(ex.ToString & vbCrLf)
        Finally
            RaiseEvent JvRealTimeWaitFormCloseEvent(Me, New EventArgs, "ウェイトフォーム閉じる")
            GsbSetTxtOut("ウェイトフォーム閉じるイベント発行完了" + vbCrLf)

            'イベント受信状態のイベント終了
            mblnEventStatus = False
            GsbSetTxtOut("受信スレッド終了" + vbCrLf)
            ' Rearms the retry timer only while dispatching is on.
            If mblnJvRTOpenFlg = True Then
                Call GsbTimerStart()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Handles the single thread slot the same way msbRealReceiveExecute does, but starts
    ''' msbTestThreadMain. It also does nothing while dispatching is off, so test entries wait in
    ''' the queue.
    ''' </summary>
    Private Sub MsbTestThreadExecute()
        Try
            'JVリアルタイム処理中状態管理フラグチェック
            If mblnJvRTOpenFlg = False Then
                Exit Sub
            End If

            If IsNothing(mthrReceive) = True Then
                'イベント情報が残っている場合は再度イベント実行
                mthrReceive = New Thread(AddressOf msbTestThreadMain)
                mthrReceive.Priority = ThreadPriority.Highest
                mthrReceive.IsBackground = True

                'スレッド開始
                mthrReceive.Start()
            Else
                If mthrReceive.IsAlive = True Then
                    GsbSetTxtOut("■テストスレッド実行中■" + vbCrLf)
                Else
                    mthrReceive = Nothing

                    'イベント情報が残っている場合は再度イベント実行
                    mthrReceive = New Thread(AddressOf msbTestThreadMain)
                    mthrReceive.Priority = ThreadPriority.Highest
                    mthrReceive.IsBackground = True

                    'スレッド開始
                    mthrReceive.Start()
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub msbTestThreadMain()

        Dim hashImajinishi As New Hashtable
        Dim clsEventData As New stcEventReceive

        Dim str As String
        Dim strKey As String

        Try
            'イベント受信状態のイベント受信開始
            mblnEventStatus = True
            ' Makes Timer1_Tick send leftovers to the test path, including real notices queued in
            ' the meantime.
            mblnTestThreadFlg = True

            GsbSetTxtOut("テストスレッド開始" & vbCrLf)

            'ウェイトフォーム表示
            RaiseEvent JvRealTimeWaitFormOpenEvent(Me, New EventArgs, "ウェイトフォーム表示")
            GsbSetTxtOut("ウェイトフォーム表示イベント発行完了" + vbCrLf)

            'データ取得対象をテーブルより辞書型に移動
            SyncLock mhashEvent.SyncRoot
                For Each str In mhashEvent.Keys
                    'データ読み込み・取り込み実行
                    clsEventData = mhashEvent.Item(str)
                    'データセット
                    hashImajinishi.Add(str, clsEventData)
                Next
            End SyncLock

            For Each strKey In hashImajinishi.Keys
                'データ読み込み・取り込み実行
                clsEventData = hashImajinishi.Item(strKey)
                GsbSetTxtOut(clsEventData.strLogTitle & vbCrLf)
                ' Blank test keys skip JVRTOpen and the import, but those entries are still
                ' removed and reported below.
                If clsEventData.strKey.Trim <> "" Then
                    Call MsbGetJvDataRealTime(clsEventData.strLogTitle, clsEventData.strDataSpace, clsEventData.strKey)
                End If
            Next
            ' Checks only the entry read last in the loop above, so this completion line depends
            ' on that entry's key alone.
            If clsEventData.strKey.Trim <> "" Then
                GsbSetTxtOut("ＪＶデータ読み込み／書き込み完了" + vbCrLf)
            End If

            'データ消し込み
            SyncLock mhashEvent.SyncRoot
                ' Only the snapshot keys are removed, so entries queued during the run are kept.
                For Each strKey In hashImajinishi.Keys
                    'データ読み込み・取り込み実行
                    clsEventData = hashImajinishi.Item(strKey)

                    'データ消し込み
                    If mhashEvent.ContainsKey(strKey) = True Then
                        mhashEvent.Remove(strKey)
                    End If
                Next
            End SyncLock
            GsbSetTxtOut("イベント受信情報データ残件数：" & mhashEvent.Count & " 件" + vbCrLf)

            'イベント受信状態のイベント終了
            mblnEventStatus = False

            ' Each snapshot entry, including those with blank keys, clears its kind's flag and
            ' raises JvRealTimeEvent on this thread.
            For Each strKey In hashImajinishi.Keys
                clsEventData = hashImajinishi.Item(strKey)

                '現在受信イベントフラグ設定
                Select Case clsEventData.intEventId
                    Case 1
                        '出走取消・競走除外通知イベント受信中　中止
                        mblnJvAvoidStatus = False
                    Case 2
                        'コース変更通知イベント受信中　中止
                        mblnJvCourseChangeStatus = False
                    Case 3
                        '騎手変更通知イベント受信中　中止
                        mblnJvJockeyChangeStatus = False
                    Case 4
                        '払戻確定通知イベント受信中　中止
                        mblnJvPayStatus = False
                    Case 5
                        '発走時刻変更通知イベント受信中　中止
                        mblnJvTimeChangeStatus = False
                    Case 6
                        '天候馬場状態変更通知イベント受信中　中止
                        mblnJvWeatherStatus = False
                    Case 7
                        '馬体重発表通知イベント受信中　中止
                        mblnJvWeightStatus = False
                End Select

                'イベント設定情報のデータスペース名のデータ確定処理実行
                RaiseEvent JvRealTimeEvent(Me, New EventArgs, clsEventData.strEventTitle, clsEventData.strDataSpace)
            Next

        Catch ex As ThreadAbortException
            ' Reached when FormClosed aborts the thread; the Finally below still raises the close
            ' event and logs.
            GsbSetTxtOut("スレッド強制終了が発生しました。" & vbCrLf)
        Catch ex As Exception
            GsbSetTxtOut(ex.ToString & vbCrLf)
        Finally
            RaiseEvent JvRealTimeWaitFormCloseEvent(Me, New EventArgs, "ウェイトフォーム閉じる")

            GsbSetTxtOut("ウェイトフォーム閉じるイベント発行完了" + vbCrLf)

            'イベント受信状態のイベント終了
            mblnEventStatus = False
            GsbSetTxtOut("テストスレッド終了" + vbCrLf)
            ' Rearms the retry timer only while dispatching is on.
            If mblnJvRTOpenFlg = True Then
                Call GsbTimerStart()
            End If
        End Try

    End Sub

End Class
