Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports BriraRen
Imports BriraRenDiv

''' <summary>
''' Selects which job BackgroundWorker1_DoWork runs. Each button handler stores one value in
''' mbgwExec before RunWorkerAsync, and RunWorkerCompleted reads the same field to pick its message,
''' so the field must not change while a run is active.
''' </summary>
Public Class frmJvLinkDll
    Public Enum gebgwExec
        JvDataNormal = 0
        JvDataThisWeek = 1
        JvDataSetUp = 2
        FukuImg = 3
        CourseImg = 4
        GcCollect = 5
        DataTransfer = 6
    End Enum

    '画面項目の操作を行うメソッド呼び出しのためのデリゲート(別スレッドから直接呼び出すとエラーになる)
    Delegate Sub GsbSetTxtOutDelegate(ByVal PstrValue As String) '画面のtxtOutクリアのデリゲート
    Delegate Sub GsbSetDownLoadCountTextDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer) 'ProgressBarのテキスト設定のためのデリゲート
    Delegate Sub GsbSetImportCountTextDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer) 'ProgressBarのテキスト設定のためのデリゲート
    Delegate Sub GsbSetDownLoadProgressTitleDelegate(ByVal PstrText As String) 'ProgressBarのタイトル設定のためのデリゲート
    Delegate Sub GsbSetDownLoadProgressInitDelegate(ByVal PintMaxValue As Integer) 'ProgressBarの初期状態に設定するためのデリゲート
    Delegate Sub GsbDownLoadProgressDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer) 'ProgressBarの表示を行うためのデリゲート
    Delegate Sub GsbSetImportProgressTitleDelegate(ByVal PstrText As String) 'ProgressBarのタイトル設定のためのデリゲート
    Delegate Sub GsbSetImportProgressInitDelegate(ByVal PintMaxValue As Integer) 'ProgressBarの初期状態に設定するためのデリゲート
    Delegate Sub GsbImportProgressDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer) 'ProgressBarの表示を行うためのデリゲート
    ''' <summary>
    ''' Carries JV-Link's JVRead through Control.Invoke. All four arguments are ByRef because
    ''' GsbJvLinkJvRead copies the results back out of the Invoke argument array after the UI-thread
    ''' call returns.
    ''' </summary>
    Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
    ''' <summary>
    ''' While False, FormClosing cancels any close reported as UserClosing. The button,
    ''' load-validation and completion paths set it to True before they call Close.
    ''' </summary>
    Private mblnFormCloseFlg As Boolean = False
    ''' <summary>
    ''' Set when the user presses cancel, or when DoWork ends with a cancellation pending. While it
    ''' is True, mfnJvDataToDataBaseBgw skips its index sort. MsbButtonEnabled and
    ''' MsbButtonUnEnabled reset it to False.
    ''' </summary>
    Private mblnCancel As Boolean = False
    ''' <summary>
    ''' Job chosen by the last button press. DoWork reads it on the worker thread and
    ''' RunWorkerCompleted reads it on the UI thread.
    ''' </summary>
    Private mbgwExec As gebgwExec
    Private mException As System.Exception = Nothing
    ''' <summary>
    ''' When True at load, the form hides the job buttons, starts the data transfer at once and
    ''' closes itself after the run completes.
    ''' </summary>
    Private mblnDataTransModeFlg As Boolean = False
    Private mblnGameFuku As Boolean = True
    Private mblnCourse As Boolean = True
    ''' <summary>
    ''' These are Shared, so they point at the controls of whichever instance last ran Form1_Load.
    ''' GsbSetImportProgressInit, GsbImportProgress and GsbSetImportCountText write through them
    ''' rather than through instance controls.
    ''' </summary>
    Public Shared ProgressImport As System.Windows.Forms.ProgressBar
    Public Shared ImportCountString As System.Windows.Forms.Label
    Private TxtOutDelegate As GsbSetTxtOutDelegate = New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)
    Private DownLoadCountTextDelegate As GsbSetDownLoadCountTextDelegate = New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText)
    Private ImportCountTextDelegate As GsbSetImportCountTextDelegate = New GsbSetImportCountTextDelegate(AddressOf GsbSetImportCountText)
    Private DownLoadProgressTitleDelegate As GsbSetDownLoadProgressTitleDelegate = New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle)
    Private DownLoadProgressInitDelegate As GsbSetDownLoadProgressInitDelegate = New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit)
    Private DownLoadProgressDelegate As GsbDownLoadProgressDelegate = New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress)
    Private ImportProgressTitleDelegate As GsbSetImportProgressTitleDelegate = New GsbSetImportProgressTitleDelegate(AddressOf GsbSetImportProgressTitle)
    Private ImportProgressInitDelegate As GsbSetImportProgressInitDelegate = New GsbSetImportProgressInitDelegate(AddressOf GsbSetImportProgressInit)
    Private ImportProgressDelegate As GsbImportProgressDelegate = New GsbImportProgressDelegate(AddressOf GsbImportProgress)
    Private JvLinkJvReadDelegate As GsbJvLinkJvReadDelegate = New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)

    ''' <summary>
    ''' Folder that holds the database and the image work folders. It must be set before the form
    ''' loads, because Form1_Load closes the form when it is blank or does not exist.
    ''' </summary>
    Public Property DbPath() As String
        Get
            Return mstrDbPath
        End Get
        Set(ByVal value As String)
            mstrDbPath = value
        End Set
    End Property

    ''' <summary>
    ''' Key passed to JVInit. A blank value makes Form1_Load close the form and makes
    ''' MfnJvDataReadBgw return result 2.
    ''' </summary>
    Public WriteOnly Property JvLinkSID As String
        Set(ByVal value As String)
            mstrJvLinkSid = value
        End Set

    End Property

    ''' <summary>
    ''' Becomes True once BackgroundWorker1_DoWork has started a job, whatever the outcome.
    ''' Form1_Load resets it to False.
    ''' </summary>
    Public ReadOnly Property DownLoadExecuteResult() As Boolean
        Get
            Return mblnDlExecuteFlg
        End Get
    End Property

    ''' <summary>
    ''' These read-only properties pass straight through to shared values on clsDbCreate. They
    ''' reflect the last database operation of any caller, not only of this form.
    ''' </summary>
    Public ReadOnly Property DbAmsErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property

    Public ReadOnly Property DbAmsErrMessage() As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property

    Public ReadOnly Property DbName() As String
        Get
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

    Public ReadOnly Property JvLinkVersion As String
        Get
            Return AxJVLink1.m_JVLinkVersion
        End Get
    End Property

    ''' <summary>
    ''' Must be set before the form loads, because Form1_Load reads it once to decide whether to
    ''' switch into transfer mode.
    ''' </summary>
    Public Property DataTransMode() As Boolean
        Get
            Return mblnDataTransModeFlg
        End Get
        Set(ByVal value As Boolean)
            mblnDataTransModeFlg = value
        End Set
    End Property

    ''' <summary>
    ''' These write-only properties set shared clsDbCreate options for database conversion and
    ''' data-transfer messages. They affect every user of clsDbCreate, not just this form.
    ''' </summary>
    Public WriteOnly Property DbConvertExecuteFlg() As Boolean
        Set(ByVal value As Boolean)
            clsDbCreate.GsbAmsExecuteConvert = value
        End Set
    End Property

    Public WriteOnly Property DbConvertMsgType() As clsDbCreate.eDbConvertMsgType
        Set(ByVal value As clsDbCreate.eDbConvertMsgType)
            clsDbCreate.GsbAmsExecuteConvertMsgShow = value
        End Set
    End Property

    Public WriteOnly Property DbDataFtransferMsgType() As clsDbCreate.eDbDataTransferMsgType
        Set(value As clsDbCreate.eDbDataTransferMsgType)
            clsDbCreate.GsbAmsExecuteDataTransferMsgShow = value
        End Set
    End Property

    ''' <summary>
    ''' Stops JV-Link event watching and disposes the ActiveX control once the form has closed.
    ''' Errors are shown rather than thrown, so the close still finishes.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim intReturnCode As Integer
        Try
            intReturnCode = AxJVLink1.JVWatchEventClose()

            Me.AxJVLink1.Dispose()
            AxJVLink1 = Nothing
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The title-bar close button is ignored unless mblnFormCloseFlg is set. Form.Close() called
    ''' from code also reports CloseReason.UserClosing, which is why each deliberate close sets the
    ''' flag first. Other reasons, such as Windows shutdown, pass through.
    ''' </summary>
    Private Sub frmJvLinkDll_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            If e.CloseReason = CloseReason.UserClosing Then
                If Not mblnFormCloseFlg Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strVersion As String = ""
        Try
            ' Stores this instance and its worker in shared places, and points the shared import
            ' controls at this form's controls. This happens before any validation can close the
            ' form.
            JvLinkDll = Me
            frmDllCommon.BackgroundWorker = BackgroundWorker1
            ProgressImport = prgImport
            ImportCountString = lblImportCountString

            ' Checks run in this order: path set, path exists, SID set. Each failure shows a
            ' warning and closes the form, so the database and JV-Link setup below is never
            ' reached.
            If mstrDbPath.Trim = "" Then
                clsJvCommon.gMessageExclamationShow("保存先の指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            If Not Directory.Exists(mstrDbPath.Trim()) Then
                clsJvCommon.gMessageExclamationShow("保存先が存在しません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            If mstrJvLinkSid.Trim = "" Then
                clsJvCommon.gMessageExclamationShow("ＳＩＤの指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' The database path must be registered with clsDbCreate before any button starts work
            ' that touches the database.
            clsDbCreate.GsbSetDatabasePath(mstrDbPath)
            mblnCancel = False
            mblnDlExecuteFlg = False

            'JV-linkのバージョンでファイル保存方法が変更されているためバージョンチェックを行う
            mProgressMaxValueTextClear()
            ' Compares four-digit version text as strings and formats it as major.minor.patch. For
            ' example, "0451" passes the check and becomes 4.5.1, built from "04", "5" and the
            ' last character "1". An older version only changes the label; the buttons stay
            ' usable.
            strVersion = Me.JvLinkVersion()
            If strVersion >= "0450" Then
                Me.lblVersion.Text = "JV-Linkバージョン　" & _
                                     Integer.Parse(strVersion.Substring(0, 2)).ToString & _
                                     "." & Integer.Parse(strVersion.Substring(2, 1)).ToString & _
                                     "." & Integer.Parse(strVersion.Substring(strVersion.Length - 1, 1)).ToString
            Else
                Me.lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
            End If

            '画面の初期表示
            Call MsbButtonUnEnabled()

            ' In transfer mode the idle setup above runs first. Then mDataTransModeDisplayChange
            ' hides the buttons, and the transfer starts as if its button had been clicked,
            ' including the Yes/No confirmation.
            If mblnDataTransModeFlg Then
                Call mDataTransModeDisplayChange()

                'データ移行を開始する
                Call btnDataTransfer_Click(sender, e)
            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by every job button: clear the count labels, confirm, store the job in mbgwExec, lock
    ''' the buttons, then start the worker. mbgwExec must be set before RunWorkerAsync because
    ''' DoWork reads it. Locking the buttons keeps RunWorkerAsync from being called while the worker
    ''' is busy, which BackgroundWorker rejects with an exception.
    ''' </summary>
    Private Sub btnJvDataNormal_Click(sender As System.Object, e As System.EventArgs) Handles btnJvDataNormal.Click
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（通常）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If

            mbgwExec = gebgwExec.JvDataNormal

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the normal read, but selects the this-week read.
    ''' </summary>
    Private Sub btnJvDataThisWeek_Click(sender As System.Object, e As System.EventArgs) Handles btnJvDataThisWeek.Click
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（今週）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.JvDataThisWeek

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, but selects the setup read. The setup read can resume from the file name
    ''' recorded in the download information.
    ''' </summary>
    Private Sub btnJvDataSetUp_Click(sender As System.Object, e As System.EventArgs) Handles btnJvDataSetUp.Click
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（セットアップ）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.JvDataSetUp

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Racing-silks image refresh. The job downloads images again for the keys already held in the
    ''' silks image table.
    ''' </summary>
    Private Sub btnJvGameFuku_Click(sender As System.Object, e As System.EventArgs) Handles btnJvGameFuku.Click
        Dim lngResult As Long = 0
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage("勝負服画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.FukuImg

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the silks job, applied to course images.
    ''' </summary>
    Private Sub btnJvCourse_Click(sender As System.Object, e As System.EventArgs) Handles btnJvCourse.Click
        Dim lngResult As Long = 0
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage("コース画像を更新しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.CourseImg

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the job that runs table garbage collection on every table the database reports.
    ''' </summary>
    Private Sub btnGcCollect_Click(sender As System.Object, e As System.EventArgs) Handles btnGcCollect.Click
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage("最適化を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If
            mbgwExec = gebgwExec.GcCollect

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Answering No in transfer mode closes the form with a note to run the transfer from the
    ''' download menu, since no other buttons are visible in that mode.
    ''' </summary>
    Private Sub btnDataTransfer_Click(sender As System.Object, e As System.EventArgs) Handles btnDataTransfer.Click
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            If clsJvCommon.gfnYesNoMessage("データを移行しますか？", "確認") = MsgBoxResult.No Then
                If mblnDataTransModeFlg Then
                    Dim strMsg As String

                    strMsg = "データ移行をするには、" & System.Environment.NewLine & _
                        "ダウンロードメニューから実行してください。"
                    clsJvCommon.gMessageInfoShow(strMsg, "情報")
                    mblnFormCloseFlg = True
                    Me.Close()
                End If
                Exit Sub
            End If
            mbgwExec = gebgwExec.DataTransfer

            'ボタンの利用状況を変更
            Call MsbButtonEnabled()

            'バックグランド処理の開始
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks JV-Link to show its own settings through JVSetUIProperties. The return code is not
    ''' checked.
    ''' </summary>
    Private Sub btnInit_Click(sender As System.Object, e As System.EventArgs) Handles btnJvInit.Click
        Dim intResult As Integer
        Try
            'ProgressBarの最大値・現在値テキストをクリアする
            mProgressMaxValueTextClear()

            intResult = AxJVLink1.JVSetUIProperties()
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The button's caption doubles as the state: MsbButtonUnEnabled sets the close caption and
    ''' MsbButtonEnabled the cancel caption, so changing either text breaks this test. Cancel only
    ''' raises a request; each worker loop polls CancellationPending, and RunWorkerCompleted
    ''' restores the form.
    ''' </summary>
    Private Sub btnEnd_Click(sender As System.Object, e As System.EventArgs) Handles btnEnd.Click
        Try
            mblnFormCloseFlg = False
            If btnEnd.Text = "閉じる" Then
                mblnFormCloseFlg = True
                Me.Close()
            Else
                mblnCancel = True
                BackgroundWorker1.CancelAsync()
            End If



        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by JV-Link once JVWatchEvent is running (gfnJvInit with True) and payout news
    ''' arrives. Opens real-time data space "0B12" for the event key, logs the outcome and closes it
    ''' again in Finally. A JVRTOpen failure is only logged; JV-Link is not re-initialised.
    ''' </summary>
    Private Sub AxJVLink1_JVEvtPay(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtPayEvent) Handles AxJVLink1.JVEvtPay
        Dim intReturnCode As Integer
        Try
            MsgBox("払戻速報：" & e.bstr, MsgBoxStyle.OkOnly, Me.Text)

            intReturnCode = AxJVLink1.JVRTOpen("0B12", e.bstr)
            If intReturnCode <> 0 Then
                GsbSetTxtOut("JVRTOpenエラー：" & intReturnCode & vbCrLf)
                'ＪＶ－Ｌｉｎｋ再初期化処理はリアルタイムのテイクオーバーでは行わない
            Else
                GsbSetTxtOut("【速報レース情報(払戻速報) dataspace=0B12 Key=" & e.bstr & "】" & vbCrLf)
            End If
        Catch ex As System.Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            'ファイルクローズ
            intReturnCode = AxJVLink1.JVClose
        End Try
    End Sub

    ''' <summary>
    ''' Same handling for weather and track-condition events, using real-time data space "0B16".
    ''' </summary>
    Private Sub AxJVLink1_JVEvtWeather(sender As Object, e As AxJVDTLabLib._IJVLinkEvents_JVEvtWeatherEvent) Handles AxJVLink1.JVEvtWeather
        Dim intReturnCode As Integer
        Try
            MsgBox("天候馬場：" & e.bstr, MsgBoxStyle.OkOnly, Me.Text)

            intReturnCode = AxJVLink1.JVRTOpen("0B16", e.bstr)
            If intReturnCode <> 0 Then
                GsbSetTxtOut("JVRTOpenエラー：" & intReturnCode & vbCrLf)
                'ＪＶ－Ｌｉｎｋ再初期化処理はリアルタイムのテイクオーバーでは行わない
            Else
                GsbSetTxtOut("【天候馬場 dataspace=0B16 Key=" & e.bstr & "】" & vbCrLf)
            End If
        Catch ex As System.Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            'ファイルクローズ
            intReturnCode = AxJVLink1.JVClose
        End Try
    End Sub

    ''' <summary>
    ''' Thin wrappers that apply clsDbCreate's check and conversion to this form's database path.
    ''' Exceptions go back to the caller.
    ''' </summary>
    Public Function GfnDatabaseCheck() As Boolean
        Try
            GfnDatabaseCheck = clsDbCreate.GfnDatabaseCheck(mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' データベース変換処理
    ''' </summary>
    ''' <param name="pstrVersion">[in] バージョン：「nullの時はプログラムの管理する最新バージョンで変換」</param>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseConvert(Optional pstrVersion As String = "") As Boolean
        Try
            GfnDatabaseConvert = clsDbCreate.GfnDatabaseConvert(pstrVersion, mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Initialises JV-Link with the stored SID. When pblnReceive is True it also starts event
    ''' watching, which raises JVEvtPay and JVEvtWeather. On a non-zero return it records the method
    ''' name, title and code in mstcJvErrInfo and returns False. Callers then report -1, and
    ''' RunWorkerCompleted shows the stored JV-Link error.
    ''' </summary>
    Public Function gfnJvInit(ByVal pblnReceive As Boolean) As Boolean
        Dim intReturnCode As Integer
        Try
            intReturnCode = AxJVLink1.JVInit(mstrJvLinkSid)
            If intReturnCode <> 0 Then
                mstcJvErrInfo.lngReutrnCode = intReturnCode
                mstcJvErrInfo.strMethodName = "JVInit"
                mstcJvErrInfo.strTitle = "JVInitエラー"
                GsbSetTxtOut("JVInitエラー：" & intReturnCode & vbCrLf)
                Return False
            End If

            If pblnReceive Then
                intReturnCode = AxJVLink1.JVWatchEvent()
                If intReturnCode <> 0 Then
                    mstcJvErrInfo.lngReutrnCode = intReturnCode
                    mstcJvErrInfo.strMethodName = "JVWatchEvent"
                    mstcJvErrInfo.strTitle = "JVWatchEventエラー"
                    GsbSetTxtOut("JVWatchEventエラー：" & intReturnCode & vbCrLf)
                    Return False
                End If
            End If
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ＪＶ－Ｄａｔａを読み込みする（バックグランド処理）
    ''' </summary>
    ''' <param name="pintReadType">[in] 読み込みモード（1：通常、2：今週データ、3：セットアップデータ）</param>
    ''' <param name="peDataShubetu"></param>
    ''' <param name="PlngResult"></param>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Private Function MfnJvDataReadBgw(ByVal pintReadType As geReadType, _
                           ByVal peDataShubetu As gstcDataShubetuId, _
                           ByRef PlngResult As Long) As Boolean


        ' Runs one data kind end to end: check SID and data space, JVInit, JVOpen and wait for
        ' downloads, import the records, then JVClose and save download information in Finally.
        ' Codes set here: 2 no SID, 3 no data space, -1 JV-Link error, 4 download failed, 5
        ' nothing to read, 6 import failed, 7 download-information update failed. The ">= 0" tests
        ' keep a -1 or -2 that an inner function has already set.
        Dim strDataSapce As String = ""
        ' Tells Finally whether JVOpen has been reached and JVClose is needed. It stays False when
        ' JVInit fails.
        Dim blnOpenFlg As Boolean = False
        Dim strFromDate As String = ""
        Dim strLastFileTime As String = ""
        Dim strOldFileName As String = ""
        Dim blnNewFile As Boolean = True
        Dim blnDataReadFlg As Boolean = False
        ' Set by the import step once it is reading past the resume point. Only then does Finally
        ' write the download information.
        Dim blnDlWriteFlg As Boolean = False
        Dim blnWriteOk As Boolean = False
        Dim intRecordCount As Integer
        Dim intDownLoadCnt As Integer

        Try

            '引数にJV-linkのSetchが設定されているかチェックする
            If mstrJvLinkSid.Trim = "" Then
                PlngResult = 2
                Return False
            End If

            'データのJV-Link上のデータスペースを取得する
            strDataSapce = gfnGetDataSpaceString(peDataShubetu)
            If strDataSapce.Trim <> "" Then
                strDataSapce = strDataSapce.Substring(0, 4)
            End If

            If strDataSapce.Trim = "" Then
                PlngResult = 3
                Return False
            End If


            'JV-Linkの初期化処理を行う
            If Not gfnJvInit(False) Then
                PlngResult = -1
                Return False
            End If
            blnOpenFlg = False

            'データのダウンロードを行う
            If Not mfnJvDataChikusekiDownLoadBgw(pintReadType, _
                                                 strDataSapce, _
                                                 strFromDate, _
                                                 intRecordCount, _
                                                 intDownLoadCnt, _
                                                 strLastFileTime, _
                                                 strOldFileName, _
                                                 PlngResult) Then
                blnOpenFlg = True

                'キャンセルボタンから呼ばれた
                If Me.BackgroundWorker1.CancellationPending Then
                    If pintReadType = geReadType.ReadTypeSetUp Then
                        strLastFileTime = strFromDate
                    Else
                        strFromDate = strLastFileTime
                    End If
                    Return False
                End If

                'データのダウンロードが失敗した
                If PlngResult >= 0 Then
                    PlngResult = 4
                End If
                Return False
            End If

            'ダウンロードするデータが無い場合
            If intRecordCount = 0 And intDownLoadCnt = 0 And strOldFileName.Trim = "" Then
                blnOpenFlg = True
                If PlngResult >= 0 Then
                    PlngResult = 5
                End If
                Return False
            End If

            blnOpenFlg = True

            'ＪＶ－ＤａｔａをＡｍｓＤｂへ取り込みする
            If Not mfnJvDataToDataBaseBgw(pintReadType, _
                                          strDataSapce, _
                                          strFromDate, _
                                          intRecordCount, _
                                          strLastFileTime, _
                                          strOldFileName, _
                                          PlngResult, _
                                          blnDataReadFlg, _
                                          blnDlWriteFlg) Then
                'キャンセルボタンから呼ばれた
                If Me.BackgroundWorker1.CancellationPending Then
                    If pintReadType = geReadType.ReadTypeSetUp Then
                        strLastFileTime = strFromDate
                    Else
                        strFromDate = strLastFileTime
                    End If
                    Return False
                End If

                'データの取り込みが失敗した
                If PlngResult >= 0 Then
                    PlngResult = 6
                End If
                Return False
            End If
            ' After a complete import, the next run starts from the last file timestamp JVOpen
            ' reported. The resume file name is cleared so a later setup does not skip files
            ' again.
            strFromDate = strLastFileTime

            strLastFileTime = ""
            strOldFileName = ""
            blnWriteOk = True

            Return True

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success, failure, cancel and exception alike, so a session opened above is
            ' closed before the next data kind calls JVInit.
            If blnOpenFlg = True Then
                AxJVLink1.JVClose()
            End If

            'ダウンロード情報の更新
            If pintReadType < 4 And blnDlWriteFlg = True Then
                If Not gfnUpdateDlInfo(pintReadType, _
                                       strDataSapce, _
                                       strFromDate, _
                                       strLastFileTime, _
                                       strOldFileName, _
                                       blnDataReadFlg, _
                                       blnWriteOk) Then
                    If PlngResult >= 0 Then
                        PlngResult = 7
                    End If

                End If
            End If

        End Try

    End Function

    ''' <summary>
    ''' ＪＶ－Ｄａｔａをダウンロードする（バックグランド処理）
    ''' </summary>
    ''' <param name="pintReadType">[in]　読み込みモード（1：通常、2：今週データ、3：セットアップデータ）</param>
    ''' <param name="PstrDataSpace">[in] JV-Linkのデータスペース名</param>
    ''' <param name="PstrFromDate">[out] ダウンロード開始年月日</param>
    ''' <param name="PintRecordCount">[out] 送信されるレコードの総数</param>
    ''' <param name="PintDownLoadCnt">[out] ダウンロードするファイルの数</param>
    ''' <param name="PstrLastFileStamp">[out] ダウンロード対象のファイルの最後のタイムスタンプ</param>
    ''' <param name="PstrOldFileName">[out] 更新検出を行った場合、チェックの前に読み込んでいたファイル名称</param>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataChikusekiDownLoadBgw(ByVal pintReadType As geReadType, _
                                                   ByVal PstrDataSpace As String, _
                                                   ByRef PstrFromDate As String, _
                                                   ByRef PintRecordCount As Integer, _
                                                   ByRef PintDownLoadCnt As Integer, _
                                                   ByRef PstrLastFileStamp As String, _
                                                   ByRef PstrOldFileName As String, _
                                                   ByRef PlngResult As Long) As Boolean

        ' Works out the start date, opens the data space and waits for JV-Link's background
        ' download to finish. gsbGetInitDate gives a default start date; gsbGetLastDateDlInfo may
        ' replace it and also returns the file name a previous setup run stopped at. All JVOpen
        ' outputs are copied to the ByRef parameters before the return code is checked, so the
        ' caller sees them even on failure.
        Dim strFromDt As String = ""
        Dim intReadCount As Integer = 0
        Dim intDownloadCount As Integer = 0
        Dim strLastFileTime As String = ""
        Dim intReturnCode As Integer = 0
        Dim intOption As Integer = 0
        Dim strPreName As String = ""
        Try
            gsbGetInitDate(pintReadType, strFromDt)
            gsbGetLastDateDlInfo(pintReadType, PstrDataSpace, strFromDt, strPreName)

            ' Maps the read type to JVOpen's option value: normal 1, this week 2, setup 4. Any
            ' other type returns False without setting PlngResult, and the caller turns that into
            ' 4.
            Select Case pintReadType
                Case geReadType.ReadTypeNormal  '通常
                    intOption = 1
                Case geReadType.ReadTypeThisWeek  '今週
                    intOption = 2
                Case geReadType.ReadTypeSetUp  'セットアップ
                    intOption = 4
                Case Else
                    Return False
            End Select

            'JVOpenする
            intReturnCode = AxJVLink1.JVOpen( _
                PstrDataSpace, _
                strFromDt, _
                intOption, _
                intReadCount, _
                intDownloadCount, _
                strLastFileTime)

            PstrFromDate = strFromDt
            PintRecordCount = intReadCount
            PintDownLoadCnt = intDownloadCount
            PstrLastFileStamp = strLastFileTime
            PstrOldFileName = strPreName

            ' JVOpen codes: 0 means data is ready or downloading, -1 means nothing new, and
            ' anything below -1 is an error. Errors are recorded in mstcJvErrInfo for the
            ' completion message.
            If intReturnCode < -1 Then
                mstcJvErrInfo.lngReutrnCode = intReturnCode
                mstcJvErrInfo.strMethodName = "JVOpen"
                mstcJvErrInfo.strTitle = "JVOpenエラー"
                PlngResult = -1
                Return False
            ElseIf intReturnCode = -1 Then     'ダウンロードするデータが無い時は、正常として処理
                Return True
            End If

            '進捗バー表示の初期化処理
            Me.GsbSetDownLoadProgressInit(If(intDownloadCount > 0 AndAlso intDownloadCount < 100, intDownloadCount, 100))

            'ダウンロードするデータがある場合
            If intDownloadCount > 0 Then

                'データがダウンロードされるのをループ内で待つ
                While intReturnCode < intDownloadCount
                    If Me.BackgroundWorker1.CancellationPending Then
                        'キャンセルされた
                        Return False
                    End If

                    'JVStatusの戻り値がダウンロード数の場合、ダウンロード完了
                    intReturnCode = AxJVLink1.JVStatus()
                    If intReturnCode < 0 Then
                        mstcJvErrInfo.lngReutrnCode = intReturnCode
                        mstcJvErrInfo.strMethodName = "JVStatus"
                        mstcJvErrInfo.strTitle = "JVStatusエラー"
                        PlngResult = -1
                        Return False
                    End If
                    'プログレスバーの表示を行う
                    Me.GsbDownLoadProgress(intReturnCode, intDownloadCount)
                    Me.GsbSetDownLoadCountText(intReturnCode, intDownloadCount)
                    System.Threading.Thread.Sleep(120)
                End While

                'JVStatusの戻り値がダウンロード数の場合、ダウンロード完了
                If intReturnCode >= 0 Then
                    Me.GsbDownLoadProgress(intDownloadCount, intDownloadCount)
                    Me.GsbSetDownLoadCountText(intDownloadCount, intDownloadCount)
                End If
            End If
            ' Moves the bar to its end value after downloading. With a count of 0,
            ' GsbDownLoadProgress leaves the value at 0.
            Me.GsbDownLoadProgress(intDownloadCount, intDownloadCount)

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' ＪＶ－DataをＡｍｓＤｂにデータ取り込み処理（バックグランド処理）
    ''' </summary>
    ''' <param name="pintReadType">[in]　読み込みモード（1：通常、2：今週データ、3：セットアップデータ）</param>
    ''' <param name="PstrDataSpace">[in] JV-Linkのデータスペース名</param>
    ''' <param name="PstrFromDate">[in/out] 取り込み終了年月日</param>
    ''' <param name="PintRecordCnt">[in] ＪＶ－Linkに設定されたレコードの総数</param>
    ''' <param name="PstrLastFileStamp">[out] ダウンロード対象のファイルの最後のタイムスタンプ</param>
    ''' <param name="PstrOldFileName">[out] 更新検出を行った場合、チェックの前に読み込んでいたファイル名称</param>
    ''' <param name="PlngResult"></param>
    ''' <param name="PblnSetupCancelFlg">[out] ファイル更新確認用（True：更新なし, False：更新あり）</param>
    ''' <param name="PblnDlWriteFlg">[out] セットアップデータの正常完了確認用
    ''' （True：正常終了（更新日時の更新はＯＫ）, False：異常終了）</param>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataToDataBaseBgw(ByVal pintReadType As geReadType, _
                                        ByVal PstrDataSpace As String, _
                                        ByRef PstrFromDate As String, _
                                        ByRef PintRecordCnt As Integer, _
                                        ByRef PstrLastFileStamp As String, _
                                        ByRef PstrOldFileName As String, _
                                        ByRef PlngResult As Long, _
                                        ByRef PblnSetupCancelFlg As Boolean, _
                                        ByRef PblnDlWriteFlg As Boolean) As Boolean

        ' Reads every record from the open JV-Link session and writes it into the database.
        ' intReturnCode starts at 1 so the Do Until loop performs its first JVRead. JVRead
        ' results: positive is a record, 0 is end of data, -1 is a file switch, below -1 is an
        ' error. In setup mode with a stored resume file name, records are skipped until JVRead
        ' reports that file, then imported from there on.
        Dim intReturnCode As Integer = 1
        Dim intReadCount As Integer
        Dim intDownloadCount As Integer = 0  'ファイル切り替え率を算出するため
        ' Passed to JVRead as the buffer size argument; JVRead may update it by reference.
        Dim intRecCnt As Integer = 102892
        Dim udtUmaRace As JVLink_Stluct.JV_SE_RACE_UMA
        Dim udtBanusi As JVLink_Stluct.JV_BN_BANUSI
        Dim udtCourse As JVLink_Stluct.JV_CS_COURSE
        Dim udtObj As Object
        Dim strBuff As String
        Dim strFileName As String = ""
        Dim strOldFileName As String = ""
        Dim strFromDate As String = ""
        Dim strLastFileTime As String = ""
        Dim intReadRecCnt As Integer = 0
        Dim intSwTotal As Integer = 0
        Dim strDataKb As String = ""
        Dim blnNewFile As Boolean = True
        Dim strTableName As String = ""
        Dim strKey As String
        Dim strTable4X0 As String = ""

        ' Three work objects for gfnDownLoadDataWrite, all pointed at the open database path.
        ' Finally disposes them even when the import fails or is cancelled.
        Dim utySeRaceUma As New BriraRenDiv.BriraRenDiv

        Dim udtTmp As New BriraRenDiv.BriraRenDiv

        Dim udtJvTmp As New BriraRenDiv.BriraRenDiv

        Dim strKeyValue As String = ""

        strBuff = ""
        strFileName = ""
        udtObj = Nothing

        utySeRaceUma.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        udtTmp.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath
        udtJvTmp.BriraRenPath = clsDbCreate.gBriraRen.BriraRenPath

        Try
            ' The download stage is over, so its bar is set full first. The import bar is then
            ' initialised with the record count from JVOpen, capped at 100 by
            ' GsbSetImportProgressInit.
            Me.GsbDownLoadProgress(100, 100)
            'データ取り込み用の進捗表示を初期化する
            GsbSetImportProgressInit(PintRecordCnt)

            blnNewFile = True
            PblnSetupCancelFlg = False 'セットアップ用（ファイル更新のチェック）
            PblnDlWriteFlg = False  'セットアップ用（JV-Dataダウンロード情報の更新：True=可, False=不可）
            ' Seeding strFileName with the resume name keeps blnNewFile True, so records are
            ' skipped until the file-name check below clears it. In other modes strFileName stays
            ' blank and nothing is skipped.
            If pintReadType = geReadType.ReadTypeSetUp And PstrOldFileName.Trim <> "" Then
                'ファイル更新の確認を行う変数にはOldFileNameを設定する
                strFileName = PstrOldFileName
            End If
            Do Until intReturnCode = 0
                ' On cancel, the current file timestamp and the last file name are handed back so
                ' the caller can save where the import stopped.
                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp
                    If strOldFileName.Trim <> "" Then
                        PstrOldFileName = strOldFileName
                    End If
                    Return False
                End If

                blnNewFile = True
                strBuff = ""

                'JV-Linkからデータを取得する
                Call GsbJvLinkJvRead(strBuff, intRecCnt, strOldFileName, intReturnCode)

                '0より小さい戻り値の時はエラーで終了する
                If intReturnCode < -1 Then
                    gJvErrorMessage(intReturnCode, "JVRead", "JVReadエラー")
                    mstcJvErrInfo.lngReutrnCode = intReturnCode
                    mstcJvErrInfo.strMethodName = "JVRead"
                    mstcJvErrInfo.strTitle = "JVReadエラー"
                    PlngResult = -1
                    Return False
                End If

                ' Reaching the stored resume file switches to importing: strFileName is cleared
                ' and both output flags become True, which also lets Finally in MfnJvDataReadBgw
                ' save download information. Example: with stored name "A" and files read in the
                ' order "X", "Y", "A", records of X and Y are skipped, and A and every later file
                ' are imported.
                If PstrOldFileName.Trim = strOldFileName.Trim Then
                    strFileName = ""
                    PblnSetupCancelFlg = True
                    PblnDlWriteFlg = True
                End If


                ' A blank strFileName means this record is imported. In non-setup modes this holds
                ' from the first record.
                If strFileName.Trim = "" Then
                    blnNewFile = False
                    PblnSetupCancelFlg = True
                    PblnDlWriteFlg = True
                End If

                'データ終端になった場合は、処理を終了する
                If intReturnCode = 0 Then
                    'データ終端の時
                    Call GsbSetTxtOut("全ファイル読み込み完了" & vbCrLf)
                    ' At end of data, the last file name goes back to the caller.
                    PstrOldFileName = strOldFileName
                    Exit Do
                ElseIf intReturnCode = -1 Then
                    'ファイル切り替えの時
                    Call GsbSetTxtOut("ファイル切り替え発生：" & strOldFileName.ToString & vbCrLf)

                    ' Each file switch counts as progress and writes a checkpoint through
                    ' gfnUpdateDlInfo with write-ok False. Setup mode passes the original start
                    ' date; other modes pass the timestamp of the file just finished. A failed
                    ' checkpoint ends the import with 7, unless an error code is already set.
                    intDownloadCount += 1

                    strFromDate = ""
                    strLastFileTime = ""


                    If pintReadType = geReadType.ReadTypeSetUp Then
                        strFromDate = PstrFromDate
                    Else
                        strLastFileTime = AxJVLink1.m_CurrentFileTimeStamp
                    End If

                    If Not gfnUpdateDlInfo(pintReadType, _
                                           PstrDataSpace, _
                                           strLastFileTime, _
                                           strFromDate, _
                                           strOldFileName, _
                                           PblnSetupCancelFlg, _
                                           False) Then
                        If PlngResult >= 0 Then PlngResult = 7

                        PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp
                        If strOldFileName.Trim <> "" Then
                            PstrOldFileName = strOldFileName
                        End If
                        Return False
                    End If
                Else
                    'データ取得の場合
                    strDataKb = strBuff.Substring(0, 2)

                    'セットアップの時、チェックしているファイル名の物までは読み飛ばす
                    If blnNewFile = True Then
                        strDataKb = ""
                        If pintReadType = geReadType.ReadTypeSetUp Then
                            Call GsbSetTxtOut("ファイル読み飛ばし発生：" & strOldFileName.ToString & vbCrLf)
                            AxJVLink1.JVSkip()
                            intDownloadCount += 1
                        End If
                    End If

                    udtObj = Nothing
                    strKeyValue = ""

                    'データ区分に応じたデータ構造体を取得する
                    gsbGetStluct4X0_RecShubetu(strDataKb, udtObj, strKeyValue)

                    'データ区分に対して取り込み先のテーブルを取得する
                    strTableName = gfnGetDbTableName(strDataKb, strTable4X0)
                    Call gfnWriteImageTableInfo(strDataKb, strBuff)

                    If strTableName.Trim <> "" Then

                        'ＪＶ－Ｌｉｎｋより取得したデータを構造体に設定する
                        If Not udtObj Is Nothing Then
                            udtObj.SetData(strBuff)
                            strBuff = udtObj.GetConvData()
                            udtObj = Nothing
                        End If

                        'データ取り込みの場合は、ＡｍｓＤｂへ変換する
                        If Not gfnDownLoadDataWrite(strDataKb, _
                                                    strTableName, _
                                                    strBuff, _
                                                    strKeyValue, _
                                                    PlngResult, _
                                                    udtTmp, _
                                                    utySeRaceUma, _
                                                    udtJvTmp, _
                                                    clsDbCreate.gBriraRen, _
                                                    False) Then
                            ' For result -2, RunWorkerCompleted shows mstcJvErrInfo.strMethodName
                            ' as the warning text, so the table name from gfnGetDbTableName is
                            ' stored there.
                            If PlngResult = -2 Then
                                mstcJvErrInfo.strMethodName = strTable4X0
                            End If
                            Return False
                        End If

                    End If

                End If

                ' intSwTotal counts loop passes for the log below. The import bar uses
                ' intDownloadCount (file switches and skipped files) against the record total from
                ' JVOpen.
                intSwTotal += 1

                '進捗バーを更新する
                Me.GsbImportProgress(intDownloadCount, PintRecordCnt)

                'テキストボックスへの進捗率の設定
                Me.GsbSetImportCountText(intDownloadCount, PintRecordCnt)
            Loop

            Me.GsbSetTxtOut("ループ回数：" & intSwTotal.ToString & " 回、PintRecordCntの値：" & PintRecordCnt.ToString & " 、ファイル切り替えの数：" & intDownloadCount.ToString & vbCrLf)
            PstrLastFileStamp = AxJVLink1.m_CurrentFileTimeStamp

            ' The index sort runs after a completed import unless a cancel was recorded, and its
            ' start and end are written to the debug log.
            If Not mblnCancel Then
                Me.GsbSetTxtOut("インデックスソート開始時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)
                clsDbCreate.gBriraRen.DbIndexSort(False)
                Me.GsbSetTxtOut("インデックスソート終了時間：" & Now.ToString("yyyy/MM/dd hh:mm:ss") & vbCrLf)
            End If
            Return True

        Catch ex As Exception
            Throw ex
        Finally

            utySeRaceUma.Dispose()
            utySeRaceUma = Nothing
            udtTmp.Dispose()
            udtTmp = Nothing
            udtJvTmp.Dispose()
            udtJvTmp = Nothing

        End Try

    End Function

    ''' <summary>
    ''' 各ボタンの使用状況の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MsbButtonEnabled()
        ' Sets the running state: locks every job button, turns the end button into cancel and
        ' clears the cancel flag before the worker starts. Refresh repaints the new caption at
        ' once.
        Try
            btnJvDataNormal.Enabled = False
            btnJvDataThisWeek.Enabled = False
            btnJvDataSetUp.Enabled = False
            btnJvInit.Enabled = False
            btnJvGameFuku.Enabled = False
            btnJvCourse.Enabled = False
            btnGcCollect.Enabled = False
            btnDataTransfer.Enabled = False
            btnEnd.Text = "キャンセル"
            btnEnd.Refresh()
            mblnCancel = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 各ボタンの使用状況の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MsbButtonUnEnabled()
        ' Restores the idle state after each run and at load. Outside transfer mode, the transfer
        ' button is shown only when clsTbCreate.GfnJraVanTableTransferCheck_4X0 returns True; in
        ' transfer mode its visibility is left to mDataTransModeDisplayChange.
        Try
            btnJvDataNormal.Enabled = True
            btnJvDataThisWeek.Enabled = True
            btnJvDataSetUp.Enabled = True
            btnJvInit.Enabled = True
            btnJvGameFuku.Enabled = True
            btnJvCourse.Enabled = True
            btnGcCollect.Enabled = True
            btnDataTransfer.Enabled = True
            If Not mblnDataTransModeFlg Then
                'JV4.X.0テーブル移行がある場合
                If clsTbCreate.GfnJraVanTableTransferCheck_4X0() Then
                    btnDataTransfer.Visible = True
                Else
                    btnDataTransfer.Visible = False
                End If
            End If

            btnEnd.Text = "閉じる"
            btnEnd.Refresh()
            mblnCancel = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ProgressBarの最大値・現在値テキストクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mProgressMaxValueTextClear()
        Try
            ' Passing 0 and 0 blanks both count labels instead of showing "0/0".
            Call GsbSetDownLoadCountText(0, 0)
            Call GsbSetImportCountText(0, 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 移行モード：画面表示の切り替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mDataTransModeDisplayChange()
        Try
            ' Hides every job button and the version label. It then shrinks the window by the gap
            ' between the end and init buttons plus the label height, and moves the end button up
            ' into that gap. The height is computed first because it reads btnEnd.Top. Example:
            ' end button at 300, init button at 100 and a label height of 20 give a window 220
            ' pixels shorter.
            Me.Text = "データ移行"

            Me.btnJvDataNormal.Visible = False
            Me.btnJvDataThisWeek.Visible = False
            Me.btnJvDataSetUp.Visible = False
            Me.btnJvInit.Visible = False
            Me.btnJvGameFuku.Visible = False
            Me.btnJvCourse.Visible = False
            Me.btnGcCollect.Visible = False
            Me.btnDataTransfer.Visible = False

            Me.lblVersion.Visible = False

            Me.Height = Me.Height - (Me.btnEnd.Top - Me.btnJvInit.Top) - Me.lblVersion.Height

            Me.btnEnd.Top = Me.btnJvInit.Top
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DoWorkイベント、バックグランド処理の処理内容
    ''' </summary>
    ''' <param name="sender">イベントが発生したオブジェクト</param>
    ''' <param name="e">イベントの情報</param>
    ''' <remarks>BackgroundWorker1.RunWorkerAsyncメソッドを呼び出すと発生</remarks>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread, so every screen update from here goes through the
        ' Invoke-based Gsb methods. The code left in e.Result is mapped to a message by
        ' RunWorkerCompleted, and is only read when the run was not cancelled.
        Dim PlngResult As Long = 0

        Try
            mblnCancel = False
            ' Records that a job was started, for DownLoadExecuteResult.
            mblnDlExecuteFlg = True

            Select Case mbgwExec
                Case gebgwExec.JvDataNormal,
                    gebgwExec.JvDataThisWeek,
                    gebgwExec.JvDataSetUp
                    ' Download jobs: a False return passes its code through, and a True return
                    ' with a negative code still passes that code; otherwise the result is 0.
                    If Not MfnGetJvData(mbgwExec, PlngResult) Then
                        e.Result = PlngResult
                    ElseIf PlngResult < 0 Then
                        e.Result = PlngResult
                    Else
                        e.Result = 0
                    End If

                Case gebgwExec.FukuImg,
                     gebgwExec.CourseImg

                    ' Image jobs: on success the code holds the number of images found, so 0 or
                    ' less becomes 1 ("no target data") and a positive count becomes 0. On
                    ' failure, the code left in plngDataCnt is passed through, such as -1 after a
                    ' JV-Link error or 999 after other failures.
                    If Not MfnGetImage(mbgwExec, PlngResult) Then
                        e.Result = PlngResult
                    ElseIf PlngResult <= 0 Then
                        e.Result = 1
                    Else
                        e.Result = 0
                    End If

                ' Table optimisation and data transfer report only 0 or 1.
                Case gebgwExec.GcCollect
                    If Not mfnAllTableGcCollect() Then
                        e.Result = 1
                    Else
                        e.Result = 0
                    End If

                Case gebgwExec.DataTransfer
                    If Not mfnTableDataTransfer() Then
                        e.Result = 1
                    Else
                        e.Result = 0
                    End If

                Case Else
                    BackgroundWorker1.CancelAsync()
            End Select

            ' Setting e.Cancel makes RunWorkerCompleted see Cancelled and show the cancel message
            ' instead of a result. Reading e.Result of a cancelled run throws, which is why the
            ' completion handler tests Cancelled first.
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                mblnCancel = True
            End If

        Catch ex As Exception
            ' An exception is logged and reported as 999, which every branch of RunWorkerCompleted
            ' shows as a failure. CancelAsync here does not set e.Cancel, so the run still ends as
            ' not cancelled and the 999 message appears.
            GsbSetTxtOut(ex.ToString & vbCrLf)
            e.Result = 999
            BackgroundWorker1.CancelAsync()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ReportProgressメソッド呼び出し後発生イベント
    ''' </summary>
    ''' <param name="sender">イベントが発生したオブジェクト</param>
    ''' <param name="e">イベントの情報</param>
    ''' <remarks>処理中に一定間隔で発生</remarks>
    Private Sub BackgroundWorker1_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Try
            Select Case mbgwExec
                Case gebgwExec.JvDataNormal, _
                     gebgwExec.JvDataThisWeek, _
                     gebgwExec.JvDataSetUp, _
                     gebgwExec.FukuImg, _
                     gebgwExec.CourseImg, _
                     gebgwExec.GcCollect, _
                     gebgwExec.DataTransfer

                Case Else
            End Select
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 処理終了後発生イベント
    ''' </summary>
    ''' <param name="sender">イベントが発生したオブジェクト</param>
    ''' <param name="e">イベントの情報</param>
    ''' <remarks>BackgroundWorkerの処理が成功、例外の発生、処理のキャンセルされたか</remarks>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As System.Object, e As _
    System.ComponentModel.RunWorkerCompletedEventArgs) Handles _
    BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread after DoWork and shows one message per outcome. In Finally it
        ' restores the idle buttons, resets both bar titles and maxima, and closes the form in
        ' transfer mode.
        Dim strText As String = ""

        Try
            If e.Cancelled Then
                Select Case mbgwExec
                    Case gebgwExec.JvDataNormal, _
                         gebgwExec.JvDataThisWeek, _
                         gebgwExec.JvDataSetUp, _
                         gebgwExec.FukuImg, _
                         gebgwExec.CourseImg, _
                         gebgwExec.GcCollect, _
                         gebgwExec.DataTransfer
                        ' In transfer mode the message tells the user to continue from the
                        ' download menu, because the form closes in Finally.
                        If mblnDataTransModeFlg Then
                            strText = "キャンセルされました。" & Environment.NewLine & Environment.NewLine & _
                                        "ダウンロードメニューから続きを実行してください。"
                        Else
                            strText = "キャンセルされました。"
                        End If
                        clsJvCommon.gMessageInfoShow(strText, "情報")

                    Case Else
                End Select
            Else
                Select Case mbgwExec
                    Case gebgwExec.JvDataNormal, _
                         gebgwExec.JvDataThisWeek, _
                         gebgwExec.JvDataSetUp
                        If mbgwExec = gebgwExec.JvDataNormal Then
                            strText = "通常"
                        ElseIf mbgwExec = gebgwExec.JvDataThisWeek Then
                            strText = "今週"
                        ElseIf mbgwExec = gebgwExec.JvDataSetUp Then
                            strText = "セットアップ"
                        End If

                        ' Codes from MfnGetJvData and MfnJvDataReadBgw: -1 shows the JV-Link error
                        ' stored in mstcJvErrInfo, and -2 shows the text stored in its method
                        ' name. 2 to 8 have fixed messages, and anything else, including 999, is a
                        ' general failure.
                        Select Case e.Result
                            Case -1
                                gJvErrorMessage(mstcJvErrInfo.lngReutrnCode, mstcJvErrInfo.strMethodName, mstcJvErrInfo.strTitle)
                            Case -2
                                clsJvCommon.gMessageExclamationShow(mstcJvErrInfo.strMethodName, "警告")
                            Case 0
                                clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strText & "）が終了しました。", "情報")
                            Case 1
                                clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strText & "）の対象データが存在しません。", "情報")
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
                            Case 8
                                clsJvCommon.gMessageInfoShow("初期ダウンロード情報の更新に失敗しました。", "情報")
                            Case Else
                                clsJvCommon.gMessageExclamationShow("JV-Data読み込み（" & strText & "）に失敗しました。", "警告")
                        End Select

                    Case gebgwExec.FukuImg, _
                         gebgwExec.CourseImg
                        If mbgwExec = gebgwExec.FukuImg Then
                            strText = "勝負服"
                        ElseIf mbgwExec = gebgwExec.CourseImg Then
                            strText = "コース"
                        End If

                        Select Case e.Result
                            Case -1
                                gJvErrorMessage(mstcJvErrInfo.lngReutrnCode, mstcJvErrInfo.strMethodName, mstcJvErrInfo.strTitle)
                            Case 0
                                clsJvCommon.gMessageInfoShow(strText & "画像更新が終了しました。", "情報")
                            Case 1
                                clsJvCommon.gMessageInfoShow(strText & "画像の対象データが存在しません。", "情報")
                            Case Else
                                clsJvCommon.gMessageExclamationShow(strText & "画像更新に失敗しました。", "警告")
                        End Select

                    Case gebgwExec.GcCollect
                        Select Case e.Result
                            Case 0
                                clsJvCommon.gMessageInfoShow("最適化が終了しました。", "情報")
                            Case Else
                                clsJvCommon.gMessageExclamationShow("最適化に失敗しました。", "警告")
                        End Select

                    Case gebgwExec.DataTransfer
                        Select Case e.Result
                            Case 0
                                clsJvCommon.gMessageInfoShow("データ移行が終了しました。", "情報")
                            Case Else
                                clsJvCommon.gMessageExclamationShow("データ移行に失敗しました。", "警告")
                        End Select
                End Select
            End If
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            ' Runs even if showing a message throws, so the buttons are restored after every run.
            Call MsbButtonUnEnabled()

            GsbSetDownLoadProgressTitle("ダウンロード")
            GsbSetImportProgressTitle("読み込み")
            Call GsbSetDownLoadProgressInit(100)
            Call GsbSetImportProgressInit(100)

            ' Setting the flag first lets this Close pass FormClosing's UserClosing check.
            If mblnDataTransModeFlg Then
                mblnFormCloseFlg = True
                Me.Close()
            End If


        End Try

    End Sub

    ''' <summary>
    ''' 進捗度のテキスト表示を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintValue">現在進捗値</param>
    ''' <param name="PintMaxValue">進捗の最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadCountText(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
        ' Each Gsb method re-enters itself through Me.Invoke when called off the UI thread, so the
        ' worker waits until the control update has run. A 0/0 pair clears the label; any other
        ' pair shows "value/max", for example "12/40".
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText), New Object() {PintValue, PintMaxValue})
            Else
                If PintValue = 0 And PintMaxValue = 0 Then
                    lblDownloadCountString.Text = ""
                Else
                    lblDownloadCountString.Text = PintValue.ToString & "/" & PintMaxValue.ToString
                End If
                lblDownloadCountString.Refresh()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 進捗度のテキスト表示を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintValue">現在進捗値</param>
    ''' <param name="PintMaxValue">進捗の最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetImportCountText(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
        Try
            ' Same pattern, applied to the shared import count label.
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetImportCountTextDelegate(AddressOf GsbSetImportCountText), New Object() {PintValue, PintMaxValue})
            Else
                If PintValue = 0 And PintMaxValue = 0 Then
                    ImportCountString.Text = ""
                Else
                    ImportCountString.Text = PintValue.ToString & "/" & PintMaxValue.ToString
                End If
                ImportCountString.Refresh()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 画面のtxtOutのメッセージ表示（Delegate使用）
    ''' </summary>
    ''' <param name="pstrValue"></param>
    ''' <remarks></remarks>
    Public Sub GsbSetTxtOut(ByVal pstrValue As String)
        ' The message goes to clsDbCreate.gGalnoLio.GsbDebug on the UI thread, not to a text box
        ' on this form.
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut), New Object() {pstrValue})
            Else
                clsDbCreate.gGalnoLio.GsbDebug(pstrValue)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ダウンロード時のProgressBarのタイトル設定を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PstrText">ProgressBarのタイトル表示テキスト</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressTitle(ByVal PstrText As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle), New Object() {PstrText})
            Else
                ' Blank titles are ignored, so this method cannot clear a title.
                If PstrText.Trim <> "" Then
                    Label1.Text = PstrText
                    Label1.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 読み込み時のProgressBarのタイトル設定を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PstrText">ProgressBarのタイトル表示テキスト</param>
    ''' <remarks></remarks>
    Public Sub GsbSetImportProgressTitle(ByVal PstrText As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetImportProgressTitleDelegate(AddressOf GsbSetImportProgressTitle), New Object() {PstrText})
            Else
                If PstrText.Trim <> "" Then
                    Label2.Text = PstrText
                    Label2.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ダウンロード時のProgressBarの初期処理を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintMaxValue">ProgressBarの最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressInit(ByVal PintMaxValue As Integer)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit), New Object() {PintMaxValue})
            Else
                ' Caps the maximum at 100 and resets the value. GsbDownLoadProgress relies on this
                ' cap when it decides whether to pass values through or scale them to percent.
                Me.prgDownload.Minimum = 0
                If PintMaxValue < 100 Then
                    Me.prgDownload.Maximum = PintMaxValue
                Else
                    Me.prgDownload.Maximum = 100
                End If
                Me.prgDownload.Value = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 読み込み時のProgressBarの初期処理を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintMaxValue">ProgressBarの最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbSetImportProgressInit(ByVal PintMaxValue As Integer)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetImportProgressInitDelegate(AddressOf GsbSetImportProgressInit), New Object() {PintMaxValue})
            Else
                ' Same cap, applied to the shared import bar. A maximum of 0 is accepted and
                ' leaves the bar empty.
                ProgressImport.Minimum = 0
                If PintMaxValue < 100 Then
                    ProgressImport.Maximum = PintMaxValue
                Else
                    ProgressImport.Maximum = 100
                End If
                ProgressImport.Value = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ダウンロードの進捗度の表示を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintValue">現在進捗値</param>
    ''' <param name="PintMaxValue">進捗の最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbDownLoadProgress(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
        Dim intPercent As Integer
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress), New Object() {PintValue, PintMaxValue})
            Else
                ' Below a max of 100 the bar maximum equals PintMaxValue, so (v/max)*max is simply
                ' the value; from 100 up, the value is scaled to percent. Examples: 7 of 40 gives
                ' 7, 125 of 250 gives 50, and 1 of 300 gives 0.333, which rounds to 0 when
                ' assigned to Integer. A max of 0 leaves the value at 0.
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        intPercent = (PintValue / PintMaxValue) * PintMaxValue
                    Else
                        intPercent = (PintValue / PintMaxValue) * 100
                    End If
                End If

                ' Clamps to the bar's current Maximum, which can differ from PintMaxValue when the
                ' bar was initialised with another size. For example, (100, 100) sent to a bar
                ' whose maximum is 40 sets 40.
                If Me.prgDownload.Maximum >= intPercent Then
                    Me.prgDownload.Value = intPercent
                Else
                    Me.prgDownload.Value = Me.prgDownload.Maximum
                End If

                ' Repaints only on multiples of 5 to limit redraws during tight loops.
                If Me.prgDownload.Value Mod 5 = 0 Then
                    Me.prgDownload.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 取り込みの進捗度の表示を行う（Delegate使用）
    ''' </summary>
    ''' <param name="PintValue">現在進捗値</param>
    ''' <param name="PintMaxValue">進捗の最大値</param>
    ''' <remarks></remarks>
    Public Sub GsbImportProgress(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)

        Dim intPercent As Integer

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbImportProgressDelegate(AddressOf GsbImportProgress), New Object() {PintValue, PintMaxValue})
            Else

                ' Same calculation as GsbDownLoadProgress, applied to the shared import bar.
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        intPercent = (PintValue / PintMaxValue) * PintMaxValue
                    Else
                        intPercent = (PintValue / PintMaxValue) * 100
                    End If
                End If

                If ProgressImport.Maximum >= intPercent Then
                    ProgressImport.Value = intPercent
                Else
                    ProgressImport.Value = ProgressImport.Maximum
                End If

                If ProgressImport.Value Mod 5 = 0 Then
                    ProgressImport.Refresh()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' JvReadメソッド呼び出し（Delegate使用）
    ''' </summary>
    ''' <param name="PstrBuff">[out] JV-Linkを読み込んだ時のデータ情報</param>
    ''' <param name="PintBuffSize">[out] PstrBuffのデータ長</param>
    ''' <param name="PstrFileName">[out] ダウンロードを行っている場合、ダウンロードテンポラリファイルに付加されている
    ''' ファイル名、ダウンロードを行っていない場合は、Empty.</param>
    ''' <param name="PintResult">[out] JVReadの戻り値</param>
    ''' <remarks></remarks>
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
        Try
            ' The argument array is passed to Invoke and read back afterwards. The ByRef outputs
            ' of the UI-thread call land in that array, not in the caller's variables.
            If Me.InvokeRequired Then
                Dim objArgs() As Object = New Object() {PstrBuff, PintBuffSize, PstrFileName, PintResult}
                Me.Invoke(New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead), objArgs)
                PstrBuff = CStr(objArgs(0))
                PintBuffSize = CInt(objArgs(1))
                PstrFileName = CStr(objArgs(2))
                PintResult = CInt(objArgs(3))
            Else
                ' The JVRead return value is what mfnJvDataToDataBaseBgw reads as a record
                ' (positive), end of data (0), a file switch (-1) or an error (below -1).
                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' イメージデータ取得（バックグランド処理）
    ''' </summary>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Private Function MfnGetImage(pbgwExec As gebgwExec, ByRef plngDataCnt As Long) As Boolean

        ' Builds the work folder as the database path plus "FukuImg" or "CourseImg", adding a
        ' backslash when the path lacks one; for example, "C:\Data" becomes "C:\Data\FukuImg".
        ' Exceptions are shown here and turned into code 999 with a False return, instead of
        ' reaching DoWork.
        Dim ePtn As mePattern = mePattern.Fuku

        MfnGetImage = False

        Try
            mstrImageSavePath = mstrDbPath
            If Not mstrImageSavePath.Substring(mstrImageSavePath.Length - 1, 1).Equals("\") Then
                mstrImageSavePath = mstrImageSavePath & "\"
            End If

            If pbgwExec = gebgwExec.FukuImg Then
                mstrImageSavePath = mstrImageSavePath & "FukuImg"
                ePtn = mePattern.Fuku
            ElseIf pbgwExec = gebgwExec.CourseImg Then
                mstrImageSavePath = mstrImageSavePath & "CourseImg"
                ePtn = mePattern.Course
            End If

            If gblnGetImageFile(ePtn, plngDataCnt) Then
                MfnGetImage = True
            End If
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
            plngDataCnt = 999
        End Try
    End Function

    ''' <summary>
    ''' イメージデータ取得（バックグランド処理）（外部CLSも呼び出し可能）
    ''' </summary>
    ''' <param name="pePtn"></param>
    ''' <param name="plngDataCnt">[out] ダウンロードしたデータ数（-1＝エラー）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gblnGetImageFile(ByVal pePtn As mePattern, ByRef plngDataCnt As Long) As Boolean

        ' Refreshes the images of one table in three passes: collect the distinct image keys
        ' already stored in the image table, download each image from JV-Link into the work
        ' folder, then write the files back into the table. Returning True with plngDataCnt at 0
        ' means there was nothing to refresh, which DoWork reports as "no target data".
        Dim lngResult As Long = 0

        Try
            Call mInfoClear()

            'テキスト表示
            Call GsbSetDownLoadProgressTitle("データ集計")
            Call GsbSetImportProgressTitle("ファイル作成中（１／２）")
            Call Me.GsbSetDownLoadProgressInit(100)
            Call Me.GsbSetImportProgressInit(100)

            '対象データ数取得
            If pePtn = mePattern.Fuku Then
                ' The row count becomes the denominator of the collection pass's progress.
                mlngReadDataCnt = mlngReadDataCnt + mfnGetDataCount(meTable.JvFukuImage)
                GsbSetDownLoadProgressInit(100)
                Call mGetFukuImage()
            ElseIf pePtn = mePattern.Course Then
                mlngReadDataCnt = mlngReadDataCnt + mfnGetDataCount(meTable.JvCourseImage)
                GsbSetDownLoadProgressInit(100)
                Call mGetCourseImage()
            End If

            If BackgroundWorker1.CancellationPending Then
                Return False
            End If

            plngDataCnt = mlngDataCnt

            ' With no keys, JV-Link is never initialised, but Finally still runs optimisation and
            ' file deletion.
            If mlngDataCnt <= 0 Then
                Return True
            End If


            'ＪＶ－Ｌｉｎｋよりイメージデータを取得する
            If Not mfnGetJvFileDownLoad(pePtn, lngResult) Then
                plngDataCnt = lngResult
                Return False
            End If

            If BackgroundWorker1.CancellationPending Then
                Return False
            End If


            'JV-LinkよりイメージデータをDB取り込み可能な形にする
            If Not MfnWriteJvDownLoadFile(pePtn) Then
                plngDataCnt = 999
                Return False
            End If

            If BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            '移行後の最適化
            If pePtn = mePattern.Fuku Then
                Call msbFukuGcCollect()
            ElseIf pePtn = mePattern.Course Then
                Call msbCourseGcCollect()
            End If

            'ファイルの削除（イメージデータの時）
            Call msbImageFileDelete()
        End Try

    End Function

    Private Sub mInfoClear()
        Try
            ' Resets the counters and the key table before a new image pass. The key table is
            ' cleared and then replaced with a new instance.
            mlngDataCnt = 0
            mlngReadDataCnt = 0
            mhashImage.Clear()
            mhashImage = New Hashtable
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 取込み対象のデータ数を求める
    ''' </summary>
    ''' <returns>取込み対象のデータ数</returns>
    ''' <remarks></remarks>
    Private Function mfnGetDataCount(ByVal peTable As meTable) As Long

        ' Builds the select-field list for the chosen table and returns the row count from
        ' DataSelectCount, or 0 if the count fails. The final Else covers the course image table
        ' and any other meTable value.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim plngResult As Long
        Dim pstrTableName As String = ""
        Dim lngCount As Long = 0

        Try
            plngResult = 0
            If peTable = meTable.JvSeRaceUma Then
                'JV-SE-RACE-UMA
                ReDim pudtSelInfo(7)
                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
                pudtSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
                pudtSelInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                pudtSelInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
                pudtSelInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
                pudtSelInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
                pudtSelInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
                pudtSelInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")
                pstrTableName = clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma

            ElseIf peTable = meTable.JvBnBanusi Then
                'JV-BN-BANUSI
                ReDim pudtSelInfo(0)
                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")
                pstrTableName = clsJV_BN_BANUSI.gstrTNM_JvBnBanusi

            ElseIf peTable = meTable.JvCsCourse Then
                'JV-CS-COURSE
                ReDim pudtSelInfo(3)
                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                pudtSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
                pudtSelInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
                pudtSelInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")
                pstrTableName = clsJV_CS_COURSE.gstrTNM_JvCsCourse

            ElseIf peTable = meTable.JvFukuImage Then
                'ＪＶ－勝負服画像
                ReDim pudtSelInfo(0)
                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")
                pstrTableName = clsFUKU_IMG.gstrTNM_FukuImg

            Else
                'ＪＶ－コース画像
                ReDim pudtSelInfo(0)
                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")
                pstrTableName = clsCOURSE_IMG.gstrTNM_CourseImg
            End If

            If Not clsDbCreate.gBriraRen.DataSelectCount(pstrTableName, 0, pudtSelInfo, 0, lngCount) Then
                Return 0
            End If

            Return lngCount

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Sub mGetUmaRace()
        ' Walks every row of the race-horse table. It starts with read mode 0, switches to
        ' READ_NEXT after the first row, and stops when DataSelect returns False. Each new trimmed
        ' Fukusyoku value is added once to mhashImage and counted in mlngDataCnt; repeated values
        ' only advance the progress.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim pstrBuff As String = Space(555)
        Dim pudtObj As New JVLink_Stluct.JV_SE_RACE_UMA
        Dim pReadMode As BriraRen.BriraRen.READMODE = 0
        Dim plngReadCntwk As Long = 0
        Dim ExistHashKey As Boolean = False
        Dim stcImageInfowk As stcImage = Nothing
        stcImageInfowk.strName = ""
        stcImageInfowk.strDataName = ""
        stcImageInfowk.strFullFilePath = ""
        stcImageInfowk.intDownLoadResult = 0

        Try

            ReDim pudtSelInfo(7)
            pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            pudtSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            pudtSelInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            pudtSelInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            pudtSelInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            pudtSelInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            pudtSelInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
            pudtSelInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            mlngReadCnt = 0

            Do While True

                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    Exit Sub
                End If

                If Not clsDbCreate.gBriraRen.DataSelect(clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma, _
                                                     0, _
                                                     pudtSelInfo, _
                                                     pstrBuff, _
                                                     0, _
                                                     pReadMode) Then
                    Exit Do
                End If
                pudtObj.SetData(pstrBuff)

                stcImageInfowk.strName = pudtObj.Fukusyoku

                If Not mhashImage.ContainsKey(pudtObj.Fukusyoku.Trim) Then
                    'キーが存在しない場合は、追加する
                    mhashImage.Add(pudtObj.Fukusyoku.Trim(), stcImageInfowk)
                    mlngDataCnt += 1
                End If

                pReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                mlngReadCnt = mlngReadCnt + 1
                'プログレスバーの表示を行う
                Me.GsbDownLoadProgress(mlngReadCnt, mlngReadDataCnt)
                Me.GsbSetDownLoadCountText(mlngReadCnt, mlngReadDataCnt)
            Loop


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub mGetBanushi()
        ' Same walk over the owner table, collecting distinct Fukusyoku values, and finishes by
        ' filling the download bar.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim pstrBuff As String = Space(477)
        Dim pudtObj As New JVLink_Stluct.JV_BN_BANUSI
        Dim pReadMode As BriraRen.BriraRen.READMODE = 0
        Dim plngReadCntwk As Long = 0
        Dim ExistHashKey As Boolean = False
        Dim stcImageInfowk As stcImage = Nothing
        stcImageInfowk.strName = ""
        stcImageInfowk.strDataName = ""
        stcImageInfowk.strFullFilePath = ""
        stcImageInfowk.intDownLoadResult = 0

        Try
            ReDim pudtSelInfo(0)
            pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("BanusiCode", "")

            Do While True

                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    Exit Sub
                End If

                If Not clsDbCreate.gBriraRen.DataSelect(clsJV_BN_BANUSI.gstrTNM_JvBnBanusi, _
                                                     0, _
                                                     pudtSelInfo, _
                                                     pstrBuff, _
                                                     0, _
                                                     pReadMode) Then
                    Exit Do
                End If
                pudtObj.SetData(pstrBuff)

                stcImageInfowk.strName = pudtObj.Fukusyoku

                If Not mhashImage.ContainsKey(pudtObj.Fukusyoku.Trim) Then
                    'キーが存在しない場合は、追加する
                    mhashImage.Add(pudtObj.Fukusyoku.Trim, stcImageInfowk)
                    mlngDataCnt += 1
                End If

                pReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                mlngReadCnt = mlngReadCnt + 1
                'プログレスバーの表示を行う
                Me.GsbDownLoadProgress(mlngReadCnt, mlngReadDataCnt)
                Me.GsbSetDownLoadCountText(mlngReadCnt, mlngReadDataCnt)
            Loop

            Me.GsbDownLoadProgress(100, 100)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub mGetCourse()
        ' Same walk over the course table. Each key joins the revision date with the course
        ' fields, and strDataName does the same with the record's creation date instead.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim pstrBuff As String = Space(6829)
        Dim pudtObj As New JVLink_Stluct.JV_CS_COURSE
        Dim pReadMode As BriraRen.BriraRen.READMODE = 0
        Dim plngReadCntwk As Long = 0
        Dim ExistHashKey As Boolean = False
        Dim strKeyValue As String = ""
        Dim strDataName As String = ""
        Dim stcImageInfowk As stcImage = Nothing
        stcImageInfowk.strName = ""
        stcImageInfowk.strDataName = ""
        stcImageInfowk.strFullFilePath = ""
        stcImageInfowk.intDownLoadResult = 0

        Try
            ReDim pudtSelInfo(3)
            pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            pudtSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("Kyori", "")
            pudtSelInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD", "")
            pudtSelInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")

            mlngReadCnt = 0

            Do While True
                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    Exit Sub
                End If

                If Not clsDbCreate.gBriraRen.DataSelect(clsJV_CS_COURSE.gstrTNM_JvCsCourse, _
                                                     0, _
                                                     pudtSelInfo, _
                                                     pstrBuff, _
                                                     0, _
                                                     pReadMode) Then
                    Exit Do
                End If
                pudtObj.SetData(pstrBuff)

                ' Each part is zero-padded to a fixed width with Right. Year 2010, Month 4, Day 1,
                ' JyoCD 5, Kyori 1600 and TrackCD 11 give "2010040105160011".
                strKeyValue = ""
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("0000" & pudtObj.KaishuDate.Year.Trim(), 4)
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("00" & pudtObj.KaishuDate.Month.Trim(), 2)
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("00" & pudtObj.KaishuDate.Day.Trim(), 2)
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("00" & pudtObj.JyoCD.Trim(), 2)
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("0000" & pudtObj.Kyori.Trim(), 4)
                strKeyValue = strKeyValue & Microsoft.VisualBasic.Right("00" & pudtObj.TrackCD.Trim(), 2)

                strDataName = ""
                strDataName = strDataName & Microsoft.VisualBasic.Right("0000" & pudtObj.head.MakeDate.Year.Trim(), 4)
                strDataName = strDataName & Microsoft.VisualBasic.Right("00" & pudtObj.head.MakeDate.Month.Trim(), 2)
                strDataName = strDataName & Microsoft.VisualBasic.Right("00" & pudtObj.head.MakeDate.Day.Trim(), 2)
                strDataName = strDataName & Microsoft.VisualBasic.Right("00" & pudtObj.JyoCD.Trim(), 2)
                strDataName = strDataName & Microsoft.VisualBasic.Right("0000" & pudtObj.Kyori.Trim(), 4)
                strDataName = strDataName & Microsoft.VisualBasic.Right("00" & pudtObj.TrackCD.Trim(), 2)

                stcImageInfowk.strName = strKeyValue.Trim
                stcImageInfowk.strDataName = strDataName.Trim
                If Not mhashImage.ContainsKey(strKeyValue.Trim) Then
                    'キーが存在しない場合は、追加する
                    mhashImage.Add(strKeyValue.Trim, stcImageInfowk)
                    mlngDataCnt += 1
                End If

                pReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                mlngReadCnt = mlngReadCnt + 1
                'プログレスバーの表示を行う
                Me.GsbDownLoadProgress(mlngReadCnt, mlngReadDataCnt)
                Me.GsbSetDownLoadCountText(mlngReadCnt, mlngReadDataCnt)
            Loop
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub mGetFukuImage()
        ' Walks the silks image table. Each row's key is taken from its first 60 bytes through
        ' Str2Byte and MidB2S, the same width as the name header MfnGetBinaryData writes in front
        ' of the image bytes.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim pstrBuff As String = ""
        Dim pReadMode As BriraRen.BriraRen.READMODE = 0
        Dim plngReadCntwk As Long = 0
        Dim ExistHashKey As Boolean = False
        Dim stcImageInfowk As stcImage = Nothing
        Dim bytData() As Byte
        Dim strKeyValue As String = ""
        stcImageInfowk.strName = ""
        stcImageInfowk.strDataName = ""
        stcImageInfowk.strFullFilePath = ""
        stcImageInfowk.intDownLoadResult = 0

        Try
            ReDim pudtSelInfo(0)
            pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Fukusyoku", "")

            mlngReadCnt = 0

            Do While True

                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    Exit Sub
                End If

                If Not clsDbCreate.gBriraRen.DataSelect(clsFUKU_IMG.gstrTNM_FukuImg, _
                                                     0, _
                                                     pudtSelInfo, _
                                                     pstrBuff, _
                                                     0, _
                                                     pReadMode) Then
                    Exit Do
                End If

                bytData = Str2Byte(pstrBuff)
                strKeyValue = MidB2S(bytData, 1, 60)
                stcImageInfowk.strName = strKeyValue.Trim()

                If Not mhashImage.ContainsKey(strKeyValue.Trim) Then
                    'キーが存在しない場合は、追加する
                    mhashImage.Add(strKeyValue.Trim, stcImageInfowk)
                    mlngDataCnt += 1
                End If

                pReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                mlngReadCnt = mlngReadCnt + 1
                'プログレスバーの表示を行う
                Me.GsbDownLoadProgress(mlngReadCnt, mlngReadDataCnt)
                Me.GsbSetDownLoadCountText(mlngReadCnt, mlngReadDataCnt)
            Loop

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub mGetCourseImage()
        ' Same as mGetFukuImage, applied to the course image table.
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim pstrBuff As String = ""
        Dim pReadMode As BriraRen.BriraRen.READMODE = 0
        Dim plngReadCntwk As Long = 0
        Dim ExistHashKey As Boolean = False
        Dim stcImageInfowk As stcImage = Nothing
        Dim bytData() As Byte
        Dim strKeyValue As String = ""
        stcImageInfowk.strName = ""
        stcImageInfowk.strDataName = ""
        stcImageInfowk.strFullFilePath = ""
        stcImageInfowk.intDownLoadResult = 0

        Try
            ReDim pudtSelInfo(0)
            pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Course", "")

            mlngReadCnt = 0

            Do While True

                If Me.BackgroundWorker1.CancellationPending Then
                    'キャンセルされた
                    Exit Sub
                End If

                If Not clsDbCreate.gBriraRen.DataSelect(clsCOURSE_IMG.gstrTNM_CourseImg, _
                                                     0, _
                                                     pudtSelInfo, _
                                                     pstrBuff, _
                                                     0, _
                                                     pReadMode) Then
                    Exit Do
                End If

                bytData = Str2Byte(pstrBuff)
                strKeyValue = MidB2S(bytData, 1, 60)
                stcImageInfowk.strName = strKeyValue.Trim()

                If Not mhashImage.ContainsKey(strKeyValue.Trim) Then
                    'キーが存在しない場合は、追加する
                    mhashImage.Add(strKeyValue.Trim, stcImageInfowk)
                    mlngDataCnt += 1
                End If

                pReadMode = BriraRen.BriraRen.READMODE.READ_NEXT
                mlngReadCnt = mlngReadCnt + 1
                'プログレスバーの表示を行う
                Me.GsbDownLoadProgress(mlngReadCnt, mlngReadDataCnt)
                Me.GsbSetDownLoadCountText(mlngReadCnt, mlngReadDataCnt)
            Loop
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Function mfnGetJvFileDownLoad(ByVal pePtn As mePattern, _
                                          ByRef PlngResult As Long) As Boolean
        ' Downloads one image file per key into the work folder and records each JV-Link result.
        ' The error method name and title are set before the loop, so a failure inside only needs
        ' the return code added.
        Dim lngCount As Long = 0
        Dim pstrFncName As String = ""
        Dim pstrErr As String = ""
        Dim stcImageInfo As stcImage = Nothing
        Dim hshTmp As New Hashtable

        Try
            If pePtn = mePattern.Fuku Then
                pstrFncName = "JVFukuFile"
                pstrErr = "JVFukuFileエラー"
                mstcJvErrInfo.strMethodName = "JVFukuFile"
                mstcJvErrInfo.strTitle = "JVFukuFileエラー"
            Else
                pstrFncName = "JVCourseFile2"
                pstrErr = "JVCourseFile2エラー"
                mstcJvErrInfo.strMethodName = "JVCourseFile2"
                mstcJvErrInfo.strTitle = "JVCourseFile2エラー"
            End If

            ' Creates the folder if it is missing, because the JV-Link file calls write into it.
            If Not Directory.Exists(mstrImageSavePath) Then
                Directory.CreateDirectory(mstrImageSavePath)
            End If

            'JV-Linkの初期化処理を行う
            If Not gfnJvInit(False) Then
                PlngResult = -1
                Return False
            End If

            Call GsbSetImportProgressInit(100)
            lngCount = 0

            For Each Key As String In mhashImage.Keys
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcImageInfo = DirectCast(mhashImage(Key), stcImage)

                ' A blank key is downloaded under the name "No_Image".
                If stcImageInfo.strName.Trim = "" Then
                    stcImageInfo.strName = "No_Image"
                End If
                ' mstrImageSavePath has no trailing backslash, so one is added here. Silks are
                ' saved as .bmp through JVFukuFile, courses as .gif through JVCourseFile2.
                stcImageInfo.strFullFilePath = mstrImageSavePath & "\" & stcImageInfo.strName.Trim
                If pePtn = mePattern.Fuku Then
                    stcImageInfo.strFullFilePath = stcImageInfo.strFullFilePath & ".bmp"
                    stcImageInfo.intDownLoadResult = AxJVLink1.JVFukuFile(stcImageInfo.strName, stcImageInfo.strFullFilePath)
                Else
                    'コースの場合は、データ名＝画像名称
                    stcImageInfo.strFullFilePath = stcImageInfo.strFullFilePath & ".gif"
                    stcImageInfo.intDownLoadResult = AxJVLink1.JVCourseFile2(stcImageInfo.strName, stcImageInfo.strFullFilePath)
                End If

                ' Only 0 and -1 are accepted. Any other code stops the pass with -1 and is stored
                ' for gJvErrorMessage.
                If stcImageInfo.intDownLoadResult <> 0 And stcImageInfo.intDownLoadResult <> -1 Then
                    mstcJvErrInfo.lngReutrnCode = stcImageInfo.intDownLoadResult
                    PlngResult = -1
                    Return False
                End If
                ' The updated entry goes into hshTmp because changing mhashImage while enumerating
                ' its Keys would make the enumerator throw. After the loop, hshTmp replaces
                ' mhashImage, carrying the stored results and file paths.
                hshTmp.Add(Key, stcImageInfo)

                lngCount = lngCount + 1
                '進捗バーの表示を行う
                Me.GsbImportProgress(lngCount, mlngDataCnt)
                Me.GsbSetImportCountText(lngCount, mlngDataCnt)
            Next

            mhashImage.Clear()
            mhashImage = hshTmp

            Me.GsbImportProgress(100, 100)

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function MfnWriteJvDownLoadFile(ByVal pePtn As mePattern) As Boolean

        ' Second pass: for every key whose download result was 0 or -1, loads the downloaded file,
        ' builds the record with MfnGetBinaryData and writes it to the image table. A failed
        ' DataWrite stops the pass. A file that cannot be read makes MfnGetBinaryData throw rather
        ' than return False.
        Dim pstrTableName As String = ""
        Dim bytData() As Byte = Nothing
        Dim lngCount As Long = 0
        Dim stcImageInfo As stcImage = Nothing
        Dim pstrDataKb As String = ""

        Try
            If pePtn = mePattern.Fuku Then
                pstrTableName = clsFUKU_IMG.gstrTNM_FukuImg
            Else
                pstrTableName = clsCOURSE_IMG.gstrTNM_CourseImg
            End If

            'テキスト表示
            Call GsbSetImportProgressTitle("ファイル作成中（２／２）")

            Call GsbSetImportProgressInit(100)
            lngCount = 0

            For Each Key As String In mhashImage.Keys
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                stcImageInfo = DirectCast(mhashImage(Key), stcImage)

                If stcImageInfo.intDownLoadResult = 0 Or stcImageInfo.intDownLoadResult = -1 Then

                    If MfnGetBinaryData(stcImageInfo, bytData) Then
                        'データ書込処理を行う
                        If Not clsDbCreate.gBriraRen.DataWrite(pstrTableName, bytData, True, "") Then
                            Return False
                        End If
                    End If
                End If

                lngCount = lngCount + 1
                '進捗バーの表示を行う
                Me.GsbImportProgress(lngCount, mlngDataCnt)
                Me.GsbSetImportCountText(lngCount, mlngDataCnt)
            Next

            Me.GsbImportProgress(100, 100)

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function MfnGetBinaryData(ByVal pstcImage As stcImage, ByRef pbytData() As Byte) As Boolean
        ' Builds a record of a 60-byte name header followed by the encoded image bytes from
        ' ImageConverter. The name is encoded in code page 932 (Shift_JIS) and padded with spaces
        ' (byte 32) up to 60 bytes. Example: a 10-byte name and a 2,000-byte image give name bytes
        ' 0-9, spaces 10-59 and image bytes from offset 60.
        Dim strName() As Byte
        Dim bytData() As Byte
        Dim objImg As System.Drawing.Image = Nothing
        Dim inc As System.Drawing.ImageConverter = Nothing
        Dim i As Integer = 0

        MfnGetBinaryData = False

        Try
            strName = System.Text.Encoding.GetEncoding(932).GetBytes(pstcImage.strName)

            objImg = System.Drawing.Image.FromFile(Path.GetFullPath(pstcImage.strFullFilePath))
            inc = New System.Drawing.ImageConverter
            bytData = inc.ConvertTo(objImg, GetType(Byte()))

            pbytData = Nothing
            ReDim pbytData(60)
            'ヘッダ作成処理
            ReDim pbytData(pbytData.Length + bytData.Length - 1)

            'ヘッダ部分の初期化
            For i = 0 To pbytData.Length - 1
                pbytData(i) = 0
            Next

            ''半角→ShiftJISに変換
            For i = 0 To strName.Length - 1
                pbytData(i) = strName(i)
            Next

            For i = strName.Length To 60 - 1
                pbytData(i) = 32
            Next

            '実データ部分の設定を行う
            For i = 0 To bytData.Length - 1
                pbytData(60 + i) = bytData(i)
            Next

            MfnGetBinaryData = True

            Exit Function
        Catch ex As Exception
            Throw ex
        Finally
            bytData = Nothing
            inc = Nothing
            ' Disposing the image releases the lock Image.FromFile keeps on the file, which
            ' msbImageFileDelete needs in order to delete it.
            If objImg IsNot Nothing Then objImg.Dispose()
            objImg = Nothing
            strName = Nothing
        End Try

    End Function

    Private Sub msbImageFileDelete()

        ' Deletes every file in the current work folder, not only the downloaded images. A file
        ' that cannot be deleted is written to the console and skipped, so one locked file does
        ' not stop the rest.
        Dim pstrFiles() As String = Nothing
        Dim lngCount As Long = 0
        Dim pfs As FileStream = Nothing


        Try
            If Directory.Exists(mstrImageSavePath) Then
                For Each stradhock As String In System.IO.Directory.GetFiles(mstrImageSavePath)
                    ReDim Preserve pstrFiles(lngCount)
                    pstrFiles(lngCount) = stradhock
                    lngCount = lngCount + 1
                Next

                If lngCount <= 0 Then
                    Exit Sub
                End If

                For lngCount = 0 To pstrFiles.Length - 1
                    If pstrFiles(lngCount).Trim <> "" Then
                        If System.IO.File.Exists(pstrFiles(lngCount).Trim) Then
                            Try
                                System.IO.File.Delete(pstrFiles(lngCount).Trim)
                            Catch ex As Exception
                                Console.WriteLine("削除不可ファイル：" & lngCount & " 件目" & pstrFiles(lngCount))
                            End Try
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 画像移行後の最適化（奇数番号を移行して、偶数をコンパクション）（勝負服画像の時）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub msbFukuGcCollect()
        Try
            ' A False result is only logged through GsbErr, so the result of the refresh that runs
            ' this from its Finally stands.
            If Not clsDbCreate.gBriraRen.TableGarbageCollection(clsFUKU_IMG.gstrTNM_FukuImg) Then
                clsDbCreate.gGalnoLio.GsbErr("勝負服画像の最適化に失敗しました。")
                Exit Sub
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 画像移行後の最適化（奇数番号を移行して、偶数をコンパクション）（コース画像の時）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub msbCourseGcCollect()
        Try
            If Not clsDbCreate.gBriraRen.TableGarbageCollection(clsCOURSE_IMG.gstrTNM_CourseImg) Then
                clsDbCreate.gGalnoLio.GsbErr("コース画像の最適化に失敗しました。")
                Exit Sub
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' JV-ＬＩＮＫを使用して、ＪＶ－Ｄａｔａの受信を行う（通常、今週データ、セットアップデータ）
    ''' </summary>
    ''' <param name="pbgwExec"></param>
    ''' <param name="PlngResult"></param>
    ''' <returns>True=OK, False=NG</returns>
    ''' <remarks></remarks>
    Private Function MfnGetJvData(ByVal pbgwExec As gebgwExec, _
                                  ByRef PlngResult As Long) As Boolean
        ' Runs every data kind of the chosen read mode in order and combines their codes.
        ' MsbSetInitDownLoadInfo first makes sure each kind has a download-information row, and
        ' returns 8 if it fails. SetJvDataReadId returns the kind for step intKaisu, or an empty
        ' key after the last one.
        Dim blnReturnCode As Boolean = False
        Dim dblStartTime As DateTime = Now
        Dim dblEndTime As DateTime
        Dim strDataSpaceKb As String = ""
        Dim intKaisu As Integer = 0
        Dim intDataReadDiv As geJvDataReadDiv
        Dim enuReadType As geReadType
        Dim lngAllResult As Long = -1
        Dim strTitle As String = ""
        Dim strDataSpace As String
        Dim strKeyWk As String = ""

        Dim intTotalTime As Integer = 0
        Dim dataShubetu As gstcDataShubetuId
        Dim totalTime As Long = 0

        Try
            If Not MsbSetInitDownLoadInfo(pbgwExec) Then
                PlngResult = 8
                Return False
            End If


            'ダウンロード区分に応じて各パラメータの設定を行う
            If pbgwExec = gebgwExec.JvDataNormal Then
                'JV-Data読み込み（通常）
                strTitle = "通常"
                enuReadType = geReadType.ReadTypeNormal
                intDataReadDiv = geJvDataReadDiv.JvDataNormal
            ElseIf pbgwExec = gebgwExec.JvDataThisWeek Then
                'JV-Data読み込み（今週）
                strTitle = "今週"
                enuReadType = geReadType.ReadTypeThisWeek
                intDataReadDiv = geJvDataReadDiv.JvDataThisWeek
            ElseIf pbgwExec = gebgwExec.JvDataSetUp Then
                'JV-Data読み込み（セットアップ ）
                strTitle = "セットアップ "
                enuReadType = geReadType.ReadTypeSetUp
                intDataReadDiv = geJvDataReadDiv.JvDataSetUp
            Else
                Return False
            End If

            intKaisu = 1
            'データベースを取り込みするデータ種類を設定する
            While True
                If Me.BackgroundWorker1.CancellationPending Then
                    blnReturnCode = False
                    Return False
                End If
                dataShubetu.Init()
                strKeyWk = SetJvDataReadId(intDataReadDiv, intKaisu, dataShubetu)
                If strKeyWk = String.Empty Then
                    'データ設定が終了した場合
                    Exit While
                End If

                dblStartTime = Now
                GsbSetTxtOut("データスペース回数：" & intKaisu.ToString & "回目" & vbCrLf)
                GsbSetTxtOut("データスペース：" & strKeyWk & vbCrLf)
                GsbSetTxtOut("JV-Data読み込み（" & strTitle & "）" & vbCrLf)
                GsbSetTxtOut("データ設定開始時間：" & dblStartTime & vbCrLf)

                '実行時処理
                If MfnJvDataReadBgw(enuReadType, dataShubetu, PlngResult) Then
                    PlngResult = 0
                End If
                dblEndTime = Now
                strDataSpaceKb = ""

                ' Elapsed seconds per kind are logged and summed; Finally logs the total.
                strDataSpaceKb = strDataSpaceKb & DateDiff(DateInterval.Second, dblStartTime, dblEndTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & "秒"
                totalTime = totalTime + DateDiff(DateInterval.Second, dblStartTime, dblEndTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                GsbSetTxtOut("データ設定終了時間：" & dblEndTime & vbCrLf)
                GsbSetTxtOut("経過時間：" & strDataSpaceKb & vbCrLf)
                GsbSetTxtOut("データスペース回数：" & intKaisu & "回目の戻り値：" & PlngResult & vbCrLf)

                ' Combining rule: any 0 makes the whole run 0, 5 replaces anything but 0, and 1 is
                ' kept only while neither 0 nor 5 has been seen. Examples: kinds returning 5, 0, 5
                ' end as 0; kinds returning 1, 5 end as 5. Any other code, such as -1 or 4, stops
                ' the remaining kinds and is returned as it stands.
                Select Case PlngResult
                    Case 0
                        lngAllResult = 0
                    Case 1
                        If lngAllResult <> 0 And lngAllResult <> 5 Then
                            lngAllResult = 1
                        End If
                    Case 5
                        If lngAllResult <> 0 Then
                            lngAllResult = 5
                        End If
                    Case Else
                        Return False
                End Select
                intKaisu += 1
            End While

            ' Only an overall 0 returns True. A 1 or 5 returns False with that code, and DoWork
            ' turns it into the matching message.
            PlngResult = lngAllResult

            If PlngResult = 0 Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Throw ex
        Finally

            If totalTime <> 0 Then
                GsbSetTxtOut("経過時間合計：" & totalTime & "秒" & vbCrLf)
            End If

        End Try
    End Function

    Private Function MsbSetInitDownLoadInfo(ByVal pbgwExec As gebgwExec) As Boolean

        ' For each data kind of the read mode, looks up the download-information row by SetupMode
        ' and the converted kind name. A missing row is created through gfnUpdateDlInfo with the
        ' start date from gsbGetInitDate and no file name. A failed insert logs the database error
        ' code and message and returns False, which MfnGetJvData reports as 8.
        Dim intDataDivCnt As Integer = 0
        Dim intKaisu As Integer
        Dim intDataReadDiv As geJvDataReadDiv
        Dim enuReadType As geReadType
        Dim PblnReadFinish As Boolean
        Dim lngAllResult As Long = -1
        Dim strTitle As String
        Dim strDataSpace As String
        Dim strKeyWk As String = ""
        Dim strDataFromDate As String = ""
        Dim lngResult As Long = -1
        Dim pudtSelInfo() As BriraRen.BriraRen.SelectInfo

        Dim strTableDateWk As String = ""

        strDataSpace = ""
        strTableDateWk = ""
        ReDim pudtSelInfo(1)
        Dim pstrBuff As String = Space(854)
        Dim pudtObj As New clsDL_INFO.DL_INFO

        Try
            'ダウンロード区分に応じて各パラメータの設定を行う
            If pbgwExec = gebgwExec.JvDataNormal Then
                enuReadType = geReadType.ReadTypeNormal
                intDataReadDiv = geJvDataReadDiv.JvDataNormal
            ElseIf pbgwExec = gebgwExec.JvDataThisWeek Then
                enuReadType = geReadType.ReadTypeThisWeek
                intDataReadDiv = geJvDataReadDiv.JvDataThisWeek
            ElseIf pbgwExec = gebgwExec.JvDataSetUp Then
                enuReadType = geReadType.ReadTypeSetUp
                intDataReadDiv = geJvDataReadDiv.JvDataSetUp
            Else
                Return False
            End If

            Call gsbGetInitDate(enuReadType, strTableDateWk)

            intKaisu = 1
            Dim dataSyubetu As gstcDataShubetuId
            'データベースを取り込みするデータ種類を設定する
            While True
                dataSyubetu.Init()
                strKeyWk = SetJvDataReadId(intDataReadDiv, intKaisu, dataSyubetu)

                If strKeyWk = String.Empty Then
                    'データ設定が終了した場合
                    Exit While
                End If

                ' The key is converted with gfnConvDataShubetu4X0 before it is used as
                ' DataShubetu, so rows are looked up and stored under the converted name.
                strKeyWk = gfnConvDataShubetu4X0(strKeyWk)

                pudtSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("SetupMode", enuReadType)
                pudtSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("DataShubetu", strKeyWk)

                ' A found row needs no change, hence the empty branch.
                If clsDbCreate.gBriraRen.DataSelect(clsDL_INFO.gstrTNM_DlInfo, 0, pudtSelInfo, pstrBuff, 0, 0) Then
                Else
                    If Not gfnUpdateDlInfo(enuReadType, strKeyWk, strTableDateWk, "", "", False, False) Then
                        GsbSetTxtOut("エラーコード：" & clsDbCreate.gBriraRen.ErrCode.ToString & vbCrLf)
                        GsbSetTxtOut("エラーメッセージ：" & clsDbCreate.gBriraRen.ErrMessage.ToString & vbCrLf)
                        Return False
                    End If
                End If
                intKaisu += 1
            End While
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function mfnAllTableGcCollect() As Boolean

        ' Fetches every table name, then garbage-collects the tables one by one. It stops on the
        ' first failure after logging the table name. The import bar maximum is the table count
        ' capped at 100; with 250 tables, table 125 shows 50 and the label "125/250".
        Dim lngCount As Long = 0
        Dim pastrTableNames() As String = Nothing

        Try
            'テキスト表示
            Call GsbSetDownLoadProgressTitle("テーブル名取得")
            Call GsbSetImportProgressTitle("最適化中")

            Call GsbSetDownLoadProgressInit(100)
            Call GsbSetImportProgressInit(100)

            If Not clsDbCreate.gBriraRen.TableNameGet(pastrTableNames) Then
                clsDbCreate.gGalnoLio.GsbErr("全テーブル名の取得に失敗しました。")
                Return False
            End If

            Me.GsbDownLoadProgress(100, 100)

            Call GsbSetImportProgressInit(pastrTableNames.Length)
            lngCount = 0

            For lngCount = 0 To pastrTableNames.Length - 1
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If
                If Not clsDbCreate.gBriraRen.TableGarbageCollection(pastrTableNames(lngCount)) Then
                    clsDbCreate.gGalnoLio.GsbErr(pastrTableNames(lngCount) & "テーブルの最適化に失敗しました。")
                    Return False
                End If
                '進捗バーの表示を行う
                Me.GsbImportProgress(lngCount + 1, pastrTableNames.Length)
                Me.GsbSetImportCountText(lngCount + 1, pastrTableNames.Length)
            Next

            Me.GsbImportProgress(100, 100)

            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            ' Leaves the import bar at its end value on every exit path once the names were
            ' fetched.
            If pastrTableNames IsNot Nothing Then Me.GsbImportProgress(pastrTableNames.Length, pastrTableNames.Length)
        End Try

    End Function

    Private Function mfnTableDataTransfer() As Boolean

        ' Calls clsTbCreate.GfnJraVanTableTransfer_4X0 for steps 1 to 38 in order, updating the
        ' download bar and count label before each step. It stops at the first step that returns
        ' False. Cancellation is checked only between steps, so a step that has started always
        ' runs to its end.
        Dim lngCount As Long = 0
        Dim pastrTableNames() As String = Nothing

        Try

            'テキスト表示
            Call GsbSetDownLoadProgressTitle("テーブル")
            Call GsbSetImportProgressTitle("データ移行中")

            Call GsbSetDownLoadProgressInit(37)
            ' Gives the import bar a maximum of 0, so it stays empty for this job.
            Call GsbSetImportProgressInit(0)

            For intCount As Integer = 1 To 38
                If Me.BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                '進捗バーの表示を行う
                Me.GsbDownLoadProgress(intCount, 38)
                Me.GsbSetDownLoadCountText(intCount, 38)

                If Not clsTbCreate.GfnJraVanTableTransfer_4X0(intCount) Then
                    Return False
                End If

            Next

            If Me.BackgroundWorker1.CancellationPending Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

End Class
