' Hosts the JV-Link ActiveX control in a dialog that downloads hanro training records for a chosen
' date range and writes them into the database held by clsDbCreate. The caller sets the properties
' first, because Form1_Load checks the path, SID and start key, and seeds the date pickers and the
' skip window from them. btnExecute_Click starts BackgroundWorker1. Its DoWork runs
' MfnGetJvDataHanro, which opens and downloads through mfnJvDataHanroDownLoadBgw and then reads
' and stores each record in mfnJvDataHanroToDataBaseBgw. The worker thread reaches the control and
' the UI only through the Gsb methods, which re-enter on the form's thread with Invoke.
' RunWorkerCompleted turns the numeric result code into a message and then closes the form.
Option Explicit On

Imports System.ComponentModel

Public Class frmJvLinkHanroDll

    '=============================================================================
    ' * Module Name			：frmJvLinkHanroDll
    '
    ' * Function Name		：New
    '                     （プロパティ
    '                     ：DbPath()
    '                     ：JvLinkSID()
    '                     ：DownLoadExecuteResult()
    '                     ：DbDraderexErrCode()
    '                     ：DbDraderexErrMessage()
    '                     ：HanroStartKey()
    '                     ：HanroEndKey()
    '                     ：HanroStartSkipKey()
    '                     ：HanroEndSkipKey()
    '                     ：DbName()
    '                     ：DbVersion()
    '                     ：DbAplName()
    '                     ：JvLinkVersion()
    '                     ：HanroDelMsgShow()
    '                     ：StartDateShow
    '                     ：EndDateShow
    '                     ：HanroDataDeletePattern
    '                     ：TargetKettoNo()
    '                     ：DownLoadMode
    '                     ：DownLoadModeShow
    '                     ：DbSystemName() 　　）
    '
    ' * Process				：初期処理
    '                       プロパティに値を設定する
    '
    ' * Argument			：Non
    ' * Return Value		：Non
    '=============================================================================

    Private mblnFormCloseFlg As Boolean = False
    ''' <summary>
    ''' Set True by btnEnd_Click and by DoWork when cancellation is pending. MfnJvDataHanroReadBgw
    ''' skips the index sort while it is True. The run start and both button-state methods clear it
    ''' again.
    ''' </summary>
    Private mblnCancel As Boolean = False
    ''' <summary>
    ''' Mode of the current run, copied in msbHanroDataExecute before the worker starts. DoWork,
    ''' ProgressChanged and RunWorkerCompleted all branch on it, so it must be set before
    ''' RunWorkerAsync.
    ''' </summary>
    Private mbgwExec As gebgwExec
    Private mException As Exception = Nothing
    ''' <summary>
    ''' Start key as an eight-character yyyymmdd string. Form1_Load refuses to open when it is blank
    ''' and otherwise uses it to seed the start date picker.
    ''' </summary>
    Private mstrHanroStartKey As String = ""                '#15062 #15117
    ''' <summary>
    ''' End key in the same yyyymmdd form. Form1_Load seeds the end picker from it, and an empty or
    ''' invalid value leaves that picker on today.
    ''' </summary>
    Private mstrHanroEndKey As String = ""                '#15062 #15117ADD
    ''' <summary>
    ''' Lower bound of the skip window. It is used only when MfnChkSkipDate accepts it together with
    ''' the upper bound.
    ''' </summary>
    Private mstrHanroStartSkipKey As String = ""          '#15062 #15117
    ''' <summary>
    ''' Upper bound of the skip window. The record loop compares file dates strictly between the two
    ''' bounds.
    ''' </summary>
    Private mstrHanroEndSkipKey As String = ""            '#16026 ADD
    ''' <summary>
    ''' Chosen by the caller and applied to the start label and picker in Form1_Load.
    ''' </summary>
    Private mblnStartDateShow As Boolean = False
    Private mblnEndDateShow As Boolean = False

    ''' <summary>
    ''' Fixed mode for this form. Form1_Load branches on it, and btnExecute_Click hands it to
    ''' msbHanroDataExecute.
    ''' </summary>
    Private mbgwMotoExec As gebgwExec = gebgwExec.JvDataHanro
    ''' <summary>
    ''' True only when both skip keys are valid dates and the start is not after the end. It gates
    ''' the skip-window test inside mfnJvDataHanroToDataBaseBgw.
    ''' </summary>
    Private mblnHanroSkipCheckFlg As Boolean = False
    ''' <summary>
    ''' Nothing means no horse filter. When set, only HC records whose KettoNum matches an entry are
    ''' written, and every other record type is dropped as well.
    ''' </summary>
    Private mstrKettoNo() As String = Nothing                     '#18462 ADD
    ''' <summary>
    ''' Decides the JVOpen option (3 for Setup, otherwise 1) and the text of lblDownLoadMode when
    ''' that label is shown.
    ''' </summary>
    Private meDownLoadMode As geDownLoadMode = geDownLoadMode.Normal
    Private mblnDownLoadModeShow As Boolean = False

    Public Shared ProgressImport As ProgressBar             '#15062 #15117
    Public Shared ImportCountString As Label                '#15062 #15117

    Private TxtOutDelegate As New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut)
    Private DownLoadCountTextDelegate As New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText)
    Private DownLoadProgressTitleDelegate As New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle)
    Private DownLoadProgressInitDelegate As New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit)
    Private DownLoadProgressDelegate As New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress)
    ''' <summary>
    ''' This instance is the one passed to Invoke by GsbJvLinkJvRead together with an argument
    ''' array, so that the ByRef outputs of JVRead can come back to the worker thread.
    ''' </summary>
    Private JvLinkJvReadDelegate As New GsbJvLinkJvReadDelegate(AddressOf GsbJvLinkJvRead)
    Private ThisFormClose As New GsbThisFormCloseDelegate(AddressOf GsbThisFormClose)
    Private ButtonEnabled As New GsbButtonEnabledDelegate(AddressOf GsbButtonEnabled)
    Private ButtonUnEnabled As New GsbButtonUnEnabledDelegate(AddressOf GsbButtonUnEnabled)

    ''' <summary>
    ''' Each delegate type matches the signature of one Gsb method below. That method wraps itself
    ''' in the delegate to re-run on the UI thread when InvokeRequired is True.
    ''' </summary>
    Public Delegate Sub GsbButtonEnabledDelegate()
    Public Delegate Sub GsbButtonUnEnabledDelegate()
    Public Delegate Sub GsbDownLoadProgressDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
    Public Delegate Sub GsbJvLinkJvReadDelegate(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)
    Public Delegate Sub GsbSetDownLoadCountTextDelegate(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
    Public Delegate Sub GsbSetDownLoadProgressInitDelegate(ByVal PintMaxValue As Integer)
    Public Delegate Sub GsbSetDownLoadProgressTitleDelegate(ByVal PstrText As String)
    Public Delegate Sub GsbSetTxtOutDelegate(ByVal PstrValue As String)
    Public Delegate Sub GsbThisFormCloseDelegate()

    ''' <summary>
    ''' Normal opens JV-Link with option 1 and Setup with option 3. The value also picks the label
    ''' text shown in Form1_Load.
    ''' </summary>
    Public Enum geDownLoadMode
        Normal = 0
        Setup = 1

    End Enum

    ''' <summary>
    ''' ダウンロード処理区分
    ''' </summary>
    Public Enum gebgwExec
        ''' <summary>
        ''' Sole member of the enum. Every Select Case on mbgwExec or mbgwMotoExec treats any other
        ''' value as its Case Else.
        ''' </summary>
        JvDataHanro = 0                         ' #15062 #15117JV-Data読込
    End Enum

#Region " Form内の処理　 "


#End Region

#Region " プロパティ　"

    ''' <summary>
    ''' データベースのパスを取得及び設定する
    ''' </summary>
    ''' <remarks>データベースのパスを設定する</remarks>
    Public Property DbPath() As String
        Get
            ' Backed by the shared field frmDllCommon.mstrDbPath, so other code that reads that
            ' field sees the same value. It must be set before the form loads, because Form1_Load
            ' validates it.
            Return frmDllCommon.mstrDbPath
        End Get
        Set(value As String)
            frmDllCommon.mstrDbPath = value
        End Set
    End Property

    ''' <summary>
    ''' JVLink初期化時に設定するSIDを設定する
    ''' </summary>
    ''' <remarks>SIDを設定する</remarks>
    Public WriteOnly Property JvLinkSID() As String
        Set(value As String)
            ' Stored in shared state and later passed to JVInit by gfnJvInit. Form1_Load and
            ' MfnJvDataHanroReadBgw both reject a blank or whitespace-only value.
            frmDllCommon.mstrJvLinkSid = value
        End Set
    End Property

    ''' <summary>
    ''' ダウンロード実行結果の値を取得する
    ''' </summary>
    ''' <remarks>ダウンロード実行結果を取得する</remarks>
    Public ReadOnly Property DownLoadExecuteResult() As Boolean
        Get
            ' Becomes True only when RunWorkerCompleted receives result 0. Form1_Load resets it to
            ' False, so it describes the latest run of any instance sharing frmDllCommon.
            Return frmDllCommon.mblnDlExecuteFlg
        End Get
    End Property

    ''' <summary>
    ''' DBのエラーコードを取得する
    ''' </summary>
    ''' <remarks>DBのエラーコードを取得する</remarks>
    Public ReadOnly Property DbDraderexErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            ' This property and the DB properties below return shared members of clsDbCreate, so
            ' they show whatever clsDbCreate last recorded, not something owned by this form.
            Return clsDbCreate.GsbBriraRenErrCode
        End Get
    End Property

    ''' <summary>
    ''' DBのエラーメッセージを取得する
    ''' </summary>
    ''' <remarks>DBのエラーメッセージを取得する</remarks>
    Public ReadOnly Property DbDraderexErrMessage() As String
        Get
            Return clsDbCreate.GsbBriraRenErrMessage
        End Get
    End Property

    ''' <summary>
    ''' DB名を返す
    ''' </summary>
    ''' <remarks>DB名を返す</remarks>
    Public ReadOnly Property DbName() As String
        Get
            Return clsDbCreate.GsbBriraRenName
        End Get
    End Property

    ''' <summary>
    ''' DBのバージョンを返す
    ''' </summary>
    ''' <remarks>DBのバージョンを返す</remarks>
    Public ReadOnly Property DbVersion() As String
        Get
            Return clsDbCreate.GsbBriraRenVersion
        End Get
    End Property

    ''' <summary>
    ''' DBの（システムを表す）アプリケーション名を返す
    ''' </summary>
    ''' <remarks>DBの（システムを表す）アプリケーション名を返す</remarks>
    Public ReadOnly Property DbAplName() As String
        Get
            Return clsDbCreate.GsbAmsAplName
        End Get
    End Property


    ''' <summary>
    ''' DBのシステム名を返す
    ''' </summary>
    ''' <remarks>DBのシステム名を返す</remarks>
    Public ReadOnly Property DbSystemName() As String
        Get
            Return clsDbCreate.GstrSystemName
        End Get
    End Property

    ''' <summary>
    ''' 坂路取得の開始キーを設定する
    ''' </summary>
    ''' <remarks>坂路取得の開始キーを設定する</remarks>
    Public WriteOnly Property HanroStartKey As String
        Set(value As String)
            ' Read once in Form1_Load, so it must be assigned before the form is shown.
            mstrHanroStartKey = value
        End Set
    End Property

    ''' <summary>
    ''' 坂路取得の終了キーを設定する'#15062 #15117ADD
    ''' </summary>
    Public WriteOnly Property HanroEndKey As String
        Set(value As String)
            mstrHanroEndKey = value
        End Set
    End Property

    ''' <summary>
    ''' 坂路取得の読み飛ばし開始キーを設定する
    ''' </summary>
    ''' <remarks>坂路取得の読み飛ばし開始キーを設定する</remarks>
    Public WriteOnly Property HanroStartSkipKey As String
        Set(value As String)
            mstrHanroStartSkipKey = value
        End Set
    End Property
    ''' <summary>
    ''' 坂路取得の読み飛ばし終了キーを設定する
    ''' </summary>
    Public WriteOnly Property HanroEndSkipKey As String
        Set(value As String)
            mstrHanroEndSkipKey = value
        End Set
    End Property

    ''' <summary>
    ''' 開始日の表示非表示を設定する
    ''' </summary>
    ''' <remarks>開始日の表示非表示を設定する</remarks>
    Public WriteOnly Property StartDateShow() As Boolean
        Set(value As Boolean)
            mblnStartDateShow = value
        End Set
    End Property

    ''' <summary>
    ''' 終了日の表示非表示を設定する
    ''' </summary>
    ''' <remarks>終了日の表示非表示を設定する</remarks>
    Public WriteOnly Property EndDateShow() As Boolean
        Set(value As Boolean)
            mblnEndDateShow = value
        End Set
    End Property

    ''' <summary>'#16026 ADD
    ''' JV-Linkのバージョンを取得する'#16026 ADD
    ''' </summary>
    ''' <remarks>JV-Linkのバージョンを取得する</remarks>
    Public ReadOnly Property JvLinkVersion() As String
        Get
            ' Raw version string of the control. Form1_Load compares and reformats it for
            ' lblVersion.
            Return Me.AxJVLink1.m_JVLinkVersion
        End Get
    End Property

    ''' <summary>
    ''' 削除時のメッセージの表示/非表示を設定する
    ''' </summary>
    Public WriteOnly Property HanroDelMsgShow() As clsDbCreate.eHanroDelMsgType
        Set(value As clsDbCreate.eHanroDelMsgType)
            ' Written to a shared setting on clsDbCreate, so the value stays in place after this
            ' form instance closes.
            clsDbCreate.GsbAmsHanroDelMsgShow = value
        End Set
    End Property


    ''' <summary>
    ''' 坂路取得データの削除パターンを設定する
    ''' </summary>
    Public WriteOnly Property HanroDataDeletePattern() As clsDbCreate.eHanroDelPattern
        Set(value As clsDbCreate.eHanroDelPattern)
            ' Like HanroDelMsgShow, the value goes into shared clsDbCreate state, not into this
            ' form.
            clsDbCreate.GsbAmsHanroDataDeletePattern = value
        End Set
    End Property

    ''' <summary>
    ''' ダウンロード対象の血統番号を配列に設定する'#18462 ADD
    ''' </summary>
    Public WriteOnly Property TargetKettoNo() As String()
        Set(value As String())
            ' Passing Nothing turns the horse filter off. Any non-Nothing array, including an
            ' empty one, switches on filtering in the record loop.
            mstrKettoNo = value
        End Set
    End Property

    ''' <summary>
    ''' 通常orセットアップを設定する
    ''' </summary>
    ''' <remarks>通常orセットアップを設定する</remarks>
    Public WriteOnly Property DownLoadMode() As geDownLoadMode
        Set(value As geDownLoadMode)
            ' Needs to be set before the run starts, since mfnJvDataHanroDownLoadBgw reads it when
            ' building the JVOpen call. Form1_Load reads it for the label.
            meDownLoadMode = value
        End Set
    End Property

    ''' <summary>
    ''' DownLoadModeの表示非表示を設定する
    ''' </summary>
    ''' <remarks>DownLoadModeの表示非表示を設定する</remarks>
    Public WriteOnly Property DownLoadModeShow() As Boolean
        Set(value As Boolean)
            mblnDownLoadModeShow = value
        End Set
    End Property


#End Region

#Region " フォーム　イベント　"

    ''' <summary>
    ''' Ends the control's event watch and disposes it when the form is gone. The return code is
    ''' ignored, and any exception is only reported because the form is already closing.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim lngRtn As Integer

            lngRtn = AxJVLink1.JVWatchEventClose()

            AxJVLink1.Dispose()
            AxJVLink1 = Nothing
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Me.Close from code also reports CloseReason.UserClosing. That is why paths that mean to
    ''' close the form set mblnFormCloseFlg first. Any other close, including the title-bar button
    ''' during a run, is cancelled here.
    ''' </summary>
    Private Sub frmJvLinkHanroDll_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If (e.CloseReason = CloseReason.UserClosing) Then
                If Not (mblnFormCloseFlg) Then
                    e.Cancel = True ' フォーム・アプリケーションは終了しません！
                End If
            End If
        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the required settings in order: path, existing directory, SID, then start key. It
    ''' then prepares the controls, the database path and the version label. Each failed check shows
    ''' a warning, sets mblnFormCloseFlg so FormClosing allows the close, calls Me.Close and leaves
    ''' Load.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strVersion As String = ""

        Try
            ' Stores a newly built instance of this form and this form's worker in shared fields
            ' of frmDllCommon, where other code can reach them.
            frmDllCommon.JvLinkDll = New frmJvLinkHanroDll
            frmDllCommon.BackgroundWorker = BackgroundWorker1       '#15062 #15117

            ' 連携処理開始前必須情報を設定する
            If frmDllCommon.mstrDbPath.Trim = "" Then
                ' Trim makes a whitespace-only path fail the same way as an empty one.
                clsJvCommon.gMessageExclamationShow("保存先の指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If
            ' Only the folder is checked. Whether a database file exists there is left to
            ' clsDbCreate.
            If Not System.IO.Directory.Exists(frmDllCommon.mstrDbPath.Trim) Then
                clsJvCommon.gMessageExclamationShow("保存先が存在しません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                ' Without a SID, JVInit cannot be called later, so the form refuses to open.
                clsJvCommon.gMessageExclamationShow("ＳＩＤの指定がありません。", "警告")
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            '#15062 #15117
            If mstrHanroStartKey.Trim = "" Then
                ' A blank start key stops the form, but an eight-character key that is not a real
                ' date is accepted here and only falls back to today in MsbChkKaisaiDate.
                clsJvCommon.gMessageExclamationShow("坂路調教キーの指定がありません。", "警告")  '#15117
                mblnFormCloseFlg = True
                Me.Close()
                Exit Sub
            End If

            ' ダウンロード処理区分により、処理実行区分を設定

            Select Case mbgwMotoExec
                Case gebgwExec.JvDataHanro      '#4395
                    ' The pickers stay active even when hidden. Their values, seeded just below,
                    ' are still what the run uses.
                    If mblnStartDateShow Then
                        lblStartDate.Visible = True
                        txtStartData.Visible = True
                    Else
                        lblStartDate.Visible = False
                        txtStartData.Visible = False
                    End If
                    If mblnEndDateShow Then
                        lblEndDate.Visible = True
                        txtEndData.Visible = True
                    Else
                        lblEndDate.Visible = False
                        txtEndData.Visible = False
                    End If
                    ' #4867 S
                    If mblnDownLoadModeShow Then
                        ' Shown only on request. The text reflects meDownLoadMode as set by the
                        ' caller before load.
                        lblDownLoadMode.Visible = True
                        If meDownLoadMode = geDownLoadMode.Setup Then
                            lblDownLoadMode.Text = "セットアップ"
                        Else
                            lblDownLoadMode.Text = "通常"
                        End If
                    Else
                        lblDownLoadMode.Visible = False
                    End If
                    ' #4867 E
                    MsbChkKaisaiDate(mstrHanroStartKey, True)  '#15062 #15117

                    ' Start key first, then end key. An invalid key puts its picker on today
                    ' instead of raising an error.
                    MsbChkKaisaiDate(mstrHanroEndKey, False)  '#15117 ADD

                    ' The skip window is on only when MfnChkSkipDate accepts both bounds.
                    ' Otherwise the record loop ignores the skip keys completely.
                    mblnHanroSkipCheckFlg = True
                    If Not MfnChkSkipDate(mstrHanroStartSkipKey, mstrHanroEndSkipKey) Then
                        mblnHanroSkipCheckFlg = False
                    End If

                Case Else
                    clsJvCommon.gMessageExclamationShow("処理区分の指定がありません。", "警告")
                    Me.Close()
            End Select

            'DB作成時初期化（保存パスをconstに反映）
            Call clsDbCreate.GsbSetDatabasePath(frmDllCommon.mstrDbPath)
            ' Clears the cancel flag and the shared success flag, so DownLoadExecuteResult stays
            ' False until a run ends with result 0.
            mblnCancel = False
            frmDllCommon.mblnDlExecuteFlg = False

            'プログレスバーの最大値の初期化(テキストも)
            mProgressMaxValueTextClear()

            '表示JVバージョンVer4.0以上'#16026 ADD
            strVersion = JvLinkVersion
            ' This is a string comparison, done character by character. It orders versions
            ' correctly only because they are zero-padded four-character strings, so "0440" falls
            ' below "0450" and shows the warning.
            If strVersion >= "0450" Then
                ' Splits the four characters into major, minor and last digit. For example, "0461"
                ' becomes 4 from "04", 6 from "6" and 1 from the last character, giving "4.6.1".
                lblVersion.Text = "JV-Linkバージョン　" & Integer.Parse(strVersion.Substring(0, 2)).ToString & "." & Integer.Parse(strVersion.Substring(2, 1)).ToString & "." & Integer.Parse(strVersion.Substring(strVersion.Length - 1, 1)).ToString
            Else
                lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
            Me.Close()
        End Try

    End Sub

    Private Sub btnExecute_Click(sender As Object, e As EventArgs) Handles btnExecute.Click
        Dim StartData As String = ""
        Dim EndData As String = ""

        Try
            ' Both dates are built as zero-padded yyyyMMdd strings, so numeric order of the parsed
            ' Long equals calendar order.
            StartData = txtStartData.Value.Year.ToString("0000") & txtStartData.Value.Month.ToString("00") & txtStartData.Value.Day.ToString("00")
            EndData = txtEndData.Value.Year.ToString("0000") & txtEndData.Value.Month.ToString("00") & txtEndData.Value.Day.ToString("00")

            ' Equal start and end dates pass the check. Only a start strictly after the end is
            ' refused, and focus returns to the start picker.
            If Long.Parse(StartData) > Long.Parse(EndData) Then

                clsJvCommon.gMessageExclamationShow("開始日には終了日以前の日付を入力してください。", "警告")
                txtStartData.Focus()
                Exit Sub

            End If

            ' Answering No leaves everything unchanged. No flag or progress state has been touched
            ' yet.
            If clsJvCommon.gfnYesNoMessage(" JV-Data読み込み（坂路調教）を実行しますか？", "確認") = MsgBoxResult.No Then
                Exit Sub
            End If

            ' Reset before the worker starts, so a cancel from an earlier attempt cannot suppress
            ' the index sort of this run.
            mblnCancel = False

            'プログレスバーの最大値の初期化(テキストも)
            mProgressMaxValueTextClear()

            ' ダウンロード処理等開始
            msbHanroDataExecute(mbgwMotoExec)  '#19257

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the button text to tell an idle form from a running one. GsbButtonEnabled and
    ''' GsbButtonUnEnabled switch that text between キャンセル and 閉じる.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnd.Click

        Try
            ' Cleared first, so a cancel click during a run does not also allow the user to close
            ' the form.
            mblnFormCloseFlg = False
            If btnEnd.Text = "閉じる" Then
                mblnFormCloseFlg = True
                Me.Close()
            Else
                mblnCancel = True
                ' CancelAsync only raises CancellationPending. The download and record loops poll
                ' it and return False, and DoWork then marks the run cancelled.
                BackgroundWorker1.CancelAsync()
            End If

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try

    End Sub

#End Region

#Region " すべてのDBの処理系 "

    ''' <summary>
    ''' DBの存在有無を調べ、true:DB有り,false:DB無し を返す　（フォームの処理）
    ''' </summary>
    ''' <returns>True:DB有り　or false:DB無し</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseCheck() As Boolean
        ' Thin wrapper that passes the shared database path to clsDbCreate and lets exceptions
        ' reach the caller.
        Try
            Return clsDbCreate.GfnDatabaseCheck(frmDllCommon.mstrDbPath)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DBのバージョンを変換する
    ''' </summary>
    ''' <param name="pstrVersion">古いDBのバージョン</param>
    ''' <returns>True:DB正常変換終了 or False:DB変換失敗</returns>
    ''' <remarks></remarks>
    Public Function GfnDatabaseConvert(Optional ByVal pstrVersion As String = "") As Boolean
        Try

            ' An empty pstrVersion is passed through unchanged. clsDbCreate decides how to treat
            ' it.
            Return clsDbCreate.GfnDatabaseConvert(pstrVersion, frmDllCommon.mstrDbPath)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV-Link初期化
    ''' </summary>
    ''' <param name="pblnReceive"></param>
    ''' <returns>True:成功 or False:失敗</returns>
    ''' <remarks></remarks>
    Public Function gfnJvInit(ByVal pblnReceive As Boolean) As Boolean
        ' JVInit is called with the shared SID. On a nonzero return the code, method name and
        ' title go into frmDllCommon.mstcJvErrInfo and the error is logged. RunWorkerCompleted
        ' later shows that stored information for result -1.
        Dim lngRtn As Integer

        Try

            'JvInit
            lngRtn = AxJVLink1.JVInit(frmDllCommon.mstrJvLinkSid)
            If lngRtn <> 0 Then
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = lngRtn
                    .strMethodName = "JVInit"
                    .strTitle = "JVInitエラー"
                End With
                GsbSetTxtOut("JVInitエラー：" & lngRtn & Chr(&HD) & Chr(&HA))
                Return False
            End If

            ' JVWatchEvent runs only when requested. The caller in this file passes False, so only
            ' JVInit runs before a download.
            If pblnReceive Then
                'JvWatchEvent
                lngRtn = AxJVLink1.JVWatchEvent
                If lngRtn <> 0 Then
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = lngRtn
                        .strMethodName = "JVWatchEvent"
                        .strTitle = "JVWatchEventエラー"
                    End With
                    GsbSetTxtOut("JVWatchEventエラー：" & lngRtn & Chr(&HD) & Chr(&HA))
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' 坂路取得データの削除を行う
    ''' </summary>
    ''' <returns>True:データ削除成功 or False:データ削除失敗</returns>
    ''' <remarks></remarks>
    Public Function GfnHanroDataDelete() As Boolean

        Try
            'JV-DATA読込（坂路調教）ボタン時
            Return clsDbCreate.GfnHanroDataDelete()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " JV-Dataファイル　読み込み処理 "

    ''' <summary>
    ''' 坂路調教取込処理を開始します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub msbHanroDataExecute(pegwExec As gebgwExec)      ' v #19257

        ' mbgwExec must be assigned before RunWorkerAsync, because DoWork reads it on the worker
        ' thread. The inputs are locked first so they cannot change during the run.
        Try

            mbgwExec = pegwExec

            Call GsbButtonEnabled()
            Me.BackgroundWorker1.RunWorkerAsync()

        Catch ex As Exception
            ' ^ #19257
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and drives one complete import: init, open and download, record
    ''' loop, index sort. PlngResult holds the failure code that RunWorkerCompleted maps to a
    ''' message: 2 no SID, -1 JV-Link error, 4 download failure, 6 write failure. On cancellation
    ''' the code is left as it was.
    ''' </summary>
    Private Function MfnJvDataHanroReadBgw(ByVal pintReadType As frmDllCommon.geReadType, ByVal peDataShubetu As frmDllCommon.gstcDataShubetuId, ByRef PlngResult As Long) As Boolean

        Dim strFromDate As String = ""
        Dim blnOpenStatus As Boolean = False
        Dim strTimeOut As String = "" ''#22607 ADD
        Dim strDownLoadFromDate As String     '#15117ADD
        Dim intRecordCnt As Integer = 0
        Dim strBuff As String = ""
        Dim strFileName As String = ""
        Dim lngJvStatus As Long = 0
        Dim lngJvStatusMax As Long = 0

        Try

            ' These initial values from the keys are replaced further down by the date pickers,
            ' which Form1_Load seeded from the same keys.
            strDownLoadFromDate = ""    '#15117ADD

            ' #15117ADD S
            strFromDate = mstrHanroStartKey         '#15062 #15117
            strDownLoadFromDate = mstrHanroEndKey   '#16062 #15117 ADD

            ' Result 2 makes RunWorkerCompleted show the "cannot initialize, set SID" warning.
            If frmDllCommon.mstrJvLinkSid.Trim = "" Then
                PlngResult = 2
                Return False
            End If

            'JV-Data読込処理
            strTimeOut = CStr(frmDllCommon.gfnGetDataSpaceString(peDataShubetu)) ''#22607 ADD
            ' Only the first four characters of the data-space string are kept for JVOpen. A blank
            ' string stays blank.
            If strTimeOut.Trim <> "" Then                                                               ''#22607 ADD
                strTimeOut = strTimeOut.Substring(0, 4)                                                 ''#22607 ADD
            End If                                                                                      ''#22607ADD

            ' gfnJvInit has already filled mstcJvErrInfo, so result -1 is enough for
            ' RunWorkerCompleted to show the JV-Link error.
            If Not gfnJvInit(False) Then
                PlngResult = -1
                Return False
            End If

            ' #15117ADD E

            'プログレスバーの最大値の初期化
            Call GsbSetDownLoadProgressInit(CInt(lngJvStatusMax))


            ' #15117ADD S
            strFromDate = txtStartData.Value.Year.ToString("0000") & txtStartData.Value.Month.ToString("00") & txtStartData.Value.Day.ToString("00")
            ' The picker values win over the keys. The start date opens the download, and the end
            ' date limits which files the record loop keeps.
            strDownLoadFromDate = txtEndData.Value.Year.ToString("0000") & txtEndData.Value.Month.ToString("00") & txtEndData.Value.Day.ToString("00")
            ' #15117ADD E

            '会場情報取得
            blnOpenStatus = False
            ' strBuff receives the 14-character key actually sent to JVOpen, and strFromDate is
            ' passed as that key's source. intRecordCnt receives the read count used as the
            ' progress total in the write step.
            If Not mfnJvDataHanroDownLoadBgw(pintReadType, strTimeOut, strBuff, intRecordCnt, PlngResult, strFromDate) Then

                ' Set even on failure, because JVOpen may have been called. The Finally block then
                ' calls JVClose.
                blnOpenStatus = True
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                ' A negative code set deeper, such as -1 with stored error info, is kept. Any
                ' other failure becomes 4, the generic download failure.
                If PlngResult >= 0 Then
                    PlngResult = 4
                End If
                Return False

            End If

            '情報を取得出来ている場合、その情報をテーブルに設定する
            blnOpenStatus = True

            ' Reads every record and stores the wanted ones. The end date is passed so that later
            ' files can be skipped.
            If Not mfnJvDataHanroToDataBaseBgw(pintReadType, intRecordCnt, PlngResult, strDownLoadFromDate) Then
                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If
                If PlngResult >= 0 Then
                    ' As above, a negative code is kept, and any other failure becomes 6, the
                    ' generic import failure.
                    PlngResult = 6
                End If
                Return False
            End If


            'インデックスソートを行う
            If Not mblnCancel Then
                ' The sort runs only when mblnCancel is False, and the start and end times go to
                ' the log around it.
                GsbSetTxtOut("インデックスソート開始時間：" & Now.ToString("yyyy/MM/dd HH:mm:ss") & Chr(&HD) & Chr(&HA))
                clsDbCreate.gBriraRen.DbIndexSort(False)
                GsbSetTxtOut("インデックスソート終了時間：" & Now.ToString("yyyy/MM/dd HH:mm:ss") & Chr(&HD) & Chr(&HA))
            End If

            ' lngJvStatusMax is still 0 at this point, so this sets the bar to 0, and the call
            ' below clears the count label.
            GsbDownLoadProgress(CInt(lngJvStatusMax), CInt(lngJvStatusMax)) ''#22607 ADD
            GsbSetDownLoadCountText(CInt(lngJvStatusMax), CInt(lngJvStatusMax)) ''#22607 ADD

            Return True

        Catch ex As Exception
            Throw ex
        Finally
            'JVOpenを実行した場合はJVClose実行
            If blnOpenStatus Then
                ' Runs on success, failure and exception alike once the open step has been
                ' attempted, so the JV-Link session is closed before the worker ends.
                AxJVLink1.JVClose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Opens the JV-Link stream and waits until its download finishes, polling JVStatus. It returns
    ''' True when there is nothing to download (JVOpen -1) or when the download completes. It
    ''' returns False with PlngResult -1 on a JVOpen or JVStatus error, or without touching
    ''' PlngResult when cancelled.
    ''' </summary>
    Private Function mfnJvDataHanroDownLoadBgw(ByVal pintReadType As frmDllCommon.geReadType, ByVal PstrDataSpace As String,
                                                    ByRef PstrFromDate As String, ByRef PintRecordCount As Integer,
                                                    ByRef PlngResult As Long, PstrSokuhouKey As String) As Boolean

        Dim dtmStartTime As Date = Date.Now
        Dim lngJvStatus As Integer = 1
        Dim lngReadCount As Integer = 0
        Dim lngDownloadCount As Integer = 0
        Dim lngRtn As Integer = 0
        Dim strfilename As String = ""
        Dim strSokuhouKey As String = "" ''#15062ADD

        Try

            ' The key sent to JVOpen is the yyyyMMdd value followed by "000000", 14 characters in
            ' all. A blank value is replaced by today's date before the suffix is added.
            strSokuhouKey = PstrSokuhouKey ''#15062ADD

            '' #15062 Add S
            If strSokuhouKey.Trim = "" Then
                strSokuhouKey = Now.Year.ToString("0000") & Now.Month.ToString("00") & Now.Day.ToString("00")
            End If
            '' #15062 Add E

            strSokuhouKey = strSokuhouKey & "000000" ''#15062 Change

            'オープン処理JVOpen
            If meDownLoadMode = geDownLoadMode.Setup Then
                ' The variable starts as the open option: 3 in Setup mode, 1 otherwise. JVOpen
                ' also receives the read count, the download count and a file name by reference.
                lngJvStatus = 3
            Else
                lngJvStatus = 1
            End If

            'JVOpen
            lngRtn = AxJVLink1.JVOpen(PstrDataSpace, strSokuhouKey, lngJvStatus, lngReadCount, lngDownloadCount, strfilename) 'v.5.0 0:パラメータの「オプション」を追加
            ' The caller gets the exact key that was sent, and also the number of files to read,
            ' which becomes the denominator of the record-loop progress.
            PstrFromDate = strSokuhouKey '' #15062 add
            PintRecordCount = lngReadCount


            'エラー時の設定
            If lngRtn < -1 Then
                ' Any return below -1 is an error and is recorded for RunWorkerCompleted. -1 means
                ' no matching data, which counts as success here, so the record loop still runs
                ' and ends on its first JVRead.
                With frmDllCommon.mstcJvErrInfo
                    .lngReutrnCode = lngRtn
                    .strMethodName = "JVOpen"
                    .strTitle = "JVOpenエラー"
                End With
                PlngResult = -1
                Return False
            ElseIf lngRtn = -1 Then
                'データが存在しなかった時の設定
                Return True
            End If

            'プログレスバーの最大値の初期化
            Call GsbSetDownLoadProgressInit(If(lngDownloadCount > 0 AndAlso lngDownloadCount < 100, lngDownloadCount, 100))

            ' The bar maximum has just been set to the download count when it lies between 1 and
            ' 99, otherwise to 100. The wait loop below runs only when something needs
            ' downloading.
            If lngDownloadCount > 0 Then
                ' On the first test lngRtn still holds JVOpen's return value. After that it holds
                ' JVStatus, the number of files downloaded so far. With 40 files the loop polls
                ' until JVStatus reports 40, checking for cancellation on each pass.
                Do While lngRtn < lngDownloadCount
                    If BackgroundWorker1.CancellationPending Then
                        Return False
                    End If

                    '' #9999 Add Sta 2015.11.25
                    lngRtn = AxJVLink1.JVStatus()
                    '' #9999 Add End 2015.11.25
                    If lngRtn < 0 Then
                        ' A negative status ends the wait with its code stored, and the caller
                        ' then keeps PlngResult at -1.
                        With frmDllCommon.mstcJvErrInfo
                            .lngReutrnCode = lngRtn
                            .strMethodName = "JVStatus"
                            .strTitle = "JVStatusエラー"
                        End With
                        PlngResult = -1
                        Return False
                    End If
                    GsbDownLoadProgress(lngRtn, lngDownloadCount)
                    GsbSetDownLoadCountText(lngRtn, lngDownloadCount)
                    ' A pause of 120 ms between polls. Without it the loop would call JVStatus and
                    ' Invoke onto the UI thread as fast as possible.
                    System.Threading.Thread.Sleep(120) ''#22607Add
                Loop
                ' Snaps the bar and label to complete, because the last poll may have overshot or
                ' landed exactly on the count.
                If lngRtn >= 0 Then                     '#18010
                    GsbDownLoadProgress(lngDownloadCount, lngDownloadCount)
                    GsbSetDownLoadCountText(lngDownloadCount, lngDownloadCount)
                End If                                  '#18010
            End If
            ' Also runs when nothing was downloaded. With a count of 0 it leaves the bar at 0.
            GsbDownLoadProgress(lngDownloadCount, lngDownloadCount) ''#22607Add

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' 坂路調教データをデータベースに設定する
    ''' </summary>
    ''' <param name="pintReadType"></param>
    ''' <param name="PintRecordCnt"></param>
    ''' <param name="PlngResult"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mfnJvDataHanroToDataBaseBgw(ByVal pintReadType As frmDllCommon.geReadType, ByRef PintRecordCnt As Integer, ByRef PlngResult As Long, PstrEndDate As String) As Boolean
        ' Reads every JVRead record, drops those excluded by the end date, the skip window or the
        ' horse filter, and writes the rest through frmDllCommon.gfnDownLoadDataWrite. It returns
        ' False with PlngResult -1 on a JVRead error, keeps the write routine's code on a write
        ' failure, and returns False without a code when cancelled.
        Dim llngLoopCnt As Integer = 1
        Dim llngMtoROpen As Integer = 102892
        ' These three helper databases, together with clsDbCreate.gBriraRen, are handed to
        ' gfnDownLoadDataWrite for every stored record.
        Dim llcHr As New BriraRenDiv.BriraRenDiv
        Dim lcllRa As New BriraRenDiv.BriraRenDiv
        Dim llcSe As New BriraRenDiv.BriraRenDiv
        Dim lcBuff As String                                          ' JVRead用バッファ
        Dim strRaIp As String = ""                                    '#4567
        Dim strTableKey As String = ""                                    '#4567
        Dim intLoopCtr As Integer = 0                                 '#4567
        Dim strDatasyubetu As String = ""                                 '#4567
        Dim strFileName As String = ""                                    '#4567
        Dim intFileChgCnt As Integer = 0                              '#44379 #4567
        Dim intRecordCnt As Integer = 0
        Dim mstcSeData As New JVLink_Stluct.JV_SE_RACE_UMA            '#7293
        Dim mstcBnData As New JVLink_Stluct.JV_BN_BANUSI              '#7293
        Dim mstcCsData As New JVLink_Stluct.JV_CS_COURSE              '#7293
        Dim mstcRaData As New JVLink_Stluct.JV_RA_RACE                '#7293
        Dim mstcHanroHeader As New JVLink_Stluct.JV_HC_HANRO          ' #54002 2014/11/17 ADD
        Dim objStluct As Object = Nothing                             ' #54002 2014/11/17 ADD
        Dim blnHanroSkipFlg As Boolean = False                    '#54002 ADD
        Dim StructName As String = ""

        ' The three helper databases share the path of gBriraRen. The Finally block disposes them
        ' on every exit, including errors and cancel.
        DirectCast(llcHr, BriraRen.BriraRen).BriraRenPath = DirectCast(clsDbCreate.gBriraRen, BriraRen.BriraRen).BriraRenPath
        DirectCast(lcllRa, BriraRen.BriraRen).BriraRenPath = DirectCast(clsDbCreate.gBriraRen, BriraRen.BriraRen).BriraRenPath
        DirectCast(llcSe, BriraRen.BriraRen).BriraRenPath = DirectCast(clsDbCreate.gBriraRen, BriraRen.BriraRen).BriraRenPath

        Try

            'ダウンロードした全てのレースデータをデータベースに設定する（坂路調教データ）
            'プログレスバーの最大値の初期化
            Call GsbSetDownLoadProgressInit(PintRecordCnt)

            ' llngLoopCnt starts at 1 only so that the first test passes. From then on it holds
            ' the JVRead return value.
            Do While llngLoopCnt <> 0

                If BackgroundWorker1.CancellationPending Then
                    Return False
                End If

                lcBuff = ""
                ' JVRead is run through GsbJvLinkJvRead, so the control is only called on the
                ' thread that owns the form.
                Call GsbJvLinkJvRead(lcBuff, llngMtoROpen, strFileName, llngLoopCnt)

                ' The JVRead return value selects the case: below -1 is an error, 0 means every
                ' file has been read, -1 is a file switch, and a positive value means lcBuff holds
                ' one record.
                If llngLoopCnt < -1 Then
                    Call frmDllCommon.gJvErrorMessage(llngLoopCnt, "JVRead", "JVReadエラー")
                    With frmDllCommon.mstcJvErrInfo
                        .lngReutrnCode = llngLoopCnt
                        .strMethodName = "JVRead"
                        .strTitle = "JVReadエラー"
                    End With
                    PlngResult = -1
                    Return False

                ElseIf llngLoopCnt = 0 Then
                    'すべてのデータが読み込まれている場合の設定
                    GsbSetTxtOut("全ファイル読み込み完了" & Chr(&HD) & Chr(&HA)) '#44379
                    Exit Do

                ElseIf llngLoopCnt = -1 Then                         ''#3994ADD
                    'JVFileSwitching発生時の処理
                    GsbSetTxtOut("ファイル切り替え発生：" & strFileName.ToString & Chr(&HD) & Chr(&HA)) ''1#17566ADD
                    ' File switches drive the progress numerator, because the total from JVOpen
                    ' counts files, not records.
                    intFileChgCnt += 1 '#18282 ADD

                Else

                    ' The first two characters of the record give its record type, which drives
                    ' the structure lookup, the table name and the HC check below.
                    strRaIp = lcBuff.Substring(0, 2)                      '#4567
                    blnHanroSkipFlg = False                                   '#54002 ADD

                    '終了日より大きい場合の処理
                    'PstrEndDate以外の時 読み飛ばしの設定
                    If PstrEndDate.Trim <> "" Then '#15117 ADD

                        '終了日より大きい場合の処理
                        If Long.Parse(strFileName.Substring(4, 8)) > Long.Parse(PstrEndDate) Then '#15117 CHG

                            strRaIp = ""
                            GsbSetTxtOut("ファイル読み飛ばし発生：" & strFileName.ToString & Chr(&HD) & Chr(&HA))
                            AxJVLink1.JVSkip()
                            intFileChgCnt += 1

                        End If

                    End If

                    '読み飛ばしの設定
                    If Not strRaIp.Trim = "" And mblnHanroSkipCheckFlg Then '#16062Chg True→mblnを使用

                        ' The window is exclusive on both ends, so a file dated exactly on either
                        ' skip key is still read. With equal start and end skip keys, nothing is
                        ' skipped at all.
                        If Long.Parse(strFileName.Substring(4, 8)) > Long.Parse(mstrHanroStartSkipKey) AndAlso Long.Parse(strFileName.Substring(4, 8)) < Long.Parse(mstrHanroEndSkipKey) Then

                            strRaIp = ""
                            GsbSetTxtOut("読み飛ばし日付でのファイル読み飛ばし発生：" & strFileName.ToString & Chr(&HD) & Chr(&HA))

                            ' JVSkip moves past the rest of the current file, and the skip is
                            ' counted like a file switch so the progress still reaches its total.
                            AxJVLink1.JVSkip()
                            intFileChgCnt += 1

                        End If

                    End If

                    ' Both values are reset so that a record type without a structure cannot reuse
                    ' the previous record's structure.
                    objStluct = Nothing
                    StructName = ""
                    Call frmDllCommon.gsbGetStluct4X0_RecShubetu(strRaIp, objStluct, StructName)

                    ' strTableKey is filled by reference and used below as the message text when
                    ' the write returns -2.
                    strDatasyubetu = frmDllCommon.gfnGetDbTableName(strRaIp, strTableKey)

                    ' Runs for every record that reaches this point, before the horse filter and
                    ' the table-name test decide whether it is written.
                    Call frmDllCommon.gfnWriteImageTableInfo(strRaIp, lcBuff)

                    '#20602 Add S これ以下
                    If frmDllCommon.gfnCheckRecShubetuHC(strRaIp) AndAlso Not IsNothing(Me.mstrKettoNo) Then '#18462 ADD
                        ' The HC record is parsed only to read KettoNum. Both sides are trimmed
                        ' before comparing, and the first match sets blnHanroSkipFlg.
                        mstcHanroHeader.SetData(lcBuff)
                        For intLoopCtr = 0 To mstrKettoNo.Length - 1
                            If mstrKettoNo(intLoopCtr).Trim = mstcHanroHeader.KettoNum.Trim Then
                                blnHanroSkipFlg = True
                                Exit For
                            End If
                        Next intLoopCtr
                    End If
                    '#20602 Add E
                    ' With TargetKettoNo set, only the listed horses are written.
                    If strDatasyubetu.Trim <> "" AndAlso (IsNothing(Me.mstrKettoNo) OrElse blnHanroSkipFlg) Then

                        'Add Start #14468

                        If Not objStluct Is Nothing Then

                            ' Late-bound calls on the structure object: SetData parses the raw
                            ' buffer and GetConvData returns the converted text that is written in
                            ' its place.
                            objStluct.SetData(lcBuff)

                            lcBuff = objStluct.GetConvData

                            objStluct = Nothing

                        End If

                        '最後に各データをデータベースに設定する
                        If frmDllCommon.gfnDownLoadDataWrite(strRaIp, strDatasyubetu, lcBuff, StructName, PlngResult, lcllRa, llcHr, llcSe, clsDbCreate.gBriraRen, True) = False Then

                            ' For -2, the table key replaces the method name, and
                            ' RunWorkerCompleted shows that field as the warning text.
                            If PlngResult = -2 Then
                                frmDllCommon.mstcJvErrInfo.strMethodName = strTableKey
                            End If

                            Return False
                        End If

                    End If

                End If

                ' Counts every pass, including file switches and skipped files, and is reported in
                ' the log line after the loop.
                intRecordCnt += 1

                'プログレスバーの設定
                GsbDownLoadProgress(intFileChgCnt, PintRecordCnt)                     ''#18282
                ' The numerator is the number of switched and skipped files, shown against the
                ' total from JVOpen. For example, 3 switches out of 12 shows "3/12".
                GsbSetDownLoadCountText(intFileChgCnt, PintRecordCnt)                 ''#18282

            Loop

            GsbSetTxtOut("ループ回数：" & intRecordCnt.ToString & " 回、ファイル切り替えの数：" & intFileChgCnt.ToString & Chr(&HD) & Chr(&HA)) '#18282

            Return True


        Catch ex As Exception
            Throw ex
        Finally
            'データベースクラスのClose
            llcHr.Dispose()
            ' Each helper is disposed and released here on every exit, including early returns and
            ' rethrown exceptions.
            llcHr = Nothing
            lcllRa.Dispose()
            lcllRa = Nothing
            llcSe.Dispose()
            llcSe = Nothing

        End Try

    End Function

    ''' <summary>
    ''' プログレスバーの最大値の初期化（テキストも)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mProgressMaxValueTextClear()

        ' Only the count label is cleared. The bar's maximum and value are left to
        ' GsbSetDownLoadProgressInit.
        Try
            '初期化
            GsbSetDownLoadCountText(0, 0)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 日付の妥当性チェック
    ''' </summary>
    ''' <param name="PstrYYYYMMDD">日付（yyyymmdd）</param>
    ''' <remarks></remarks>
    Private Sub MsbChkKaisaiDate(ByVal PstrYYYYMMDD As String, ByVal PblnSetDate As Boolean)

        ' Accepts an eight-character yyyymmdd string and moves it into the start or end picker.
        ' Anything else, such as a seven-character key or "99999999" (which fails IsDate as
        ' 9999/99/99), puts the chosen picker on today.
        Dim blnOkFlg As Boolean = False
        Dim strWorkDate As String = ""

        Try
            ' Slashes are inserted so that IsDate can check the digits as a calendar date before
            ' New Date is given the parts.
            If PstrYYYYMMDD.Length = 8 Then
                strWorkDate = PstrYYYYMMDD.Substring(0, 4) & "/" & PstrYYYYMMDD.Substring(4, 2) & "/" & PstrYYYYMMDD.Substring(6, 2)

                If IsDate(strWorkDate) Then
                    blnOkFlg = True
                End If
            End If

            If blnOkFlg Then        ' 日付としてOK
                If PblnSetDate Then     ' 開始年月日

                    ' The three parts have already passed IsDate, so New Date receives a valid
                    ' year, month and day.
                    txtStartData.Value = New Date(Integer.Parse(PstrYYYYMMDD.Substring(0, 4)), Integer.Parse(PstrYYYYMMDD.Substring(4, 2)), Integer.Parse(PstrYYYYMMDD.Substring(6, 2)))
                Else                    ' 終了年月日

                    txtEndData.Value = New Date(Integer.Parse(PstrYYYYMMDD.Substring(0, 4)), Integer.Parse(PstrYYYYMMDD.Substring(4, 2)), Integer.Parse(PstrYYYYMMDD.Substring(6, 2)))

                End If

            Else                    ' 日付としてNG
                If PblnSetDate Then     ' 開始年月日

                    ' New Date is used instead of Now so the picker value carries no time of day.
                    txtStartData.Value = New Date(Now.Year, Now.Month, Now.Day)

                Else                    ' 終了年月日

                    txtEndData.Value = New Date(Now.Year, Now.Month, Now.Day)

                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' スキップ日付の始（と終）を比較してスキップを行うかどうか
    ''' </summary>
    ''' <param name="PstrStartSkipDate"></param>
    ''' <param name="PstrEndSkipDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MfnChkSkipDate(ByVal PstrStartSkipDate As String, ByVal PstrEndSkipDate As String) As Boolean '#16062Chg

        ' Returns True only when both keys are valid eight-character dates and the start is not
        ' after the end. Form1_Load turns the skip window on only in that case.
        Dim strWorkDate As String = ""
        Dim blnOkStart As Boolean = False
        Dim blnOkEnd As Boolean = False

        Try
            If PstrStartSkipDate.Length = 8 Then
                strWorkDate = PstrStartSkipDate.Substring(0, 4) & "/" & PstrStartSkipDate.Substring(4, 2) & "/" & PstrStartSkipDate.Substring(6, 2)

                If IsDate(strWorkDate) Then
                    blnOkStart = True
                End If
            End If

            If PstrEndSkipDate.Length = 8 Then
                strWorkDate = PstrEndSkipDate.Substring(0, 4) & "/" & PstrEndSkipDate.Substring(4, 2) & "/" & PstrEndSkipDate.Substring(6, 2)

                If IsDate(strWorkDate) Then
                    blnOkEnd = True
                End If
            End If

            ' Either bound missing or invalid turns the window off. Empty keys therefore mean no
            ' skipping at all.
            If Not blnOkStart Or Not blnOkEnd Then
                Return False
            Else
                ' Equal bounds are accepted here, but because the record loop compares strictly,
                ' no file is skipped for them.
                If Long.Parse(PstrStartSkipDate) > Long.Parse(PstrEndSkipDate) Then '#15117 CHG
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region " BackgroundWorker イベント"

    ''' <summary>
    ''' バックグランドでの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' Runs on the worker thread and turns the outcome into e.Result. A failure passes its code
        ' through, a success becomes 0, and an exception becomes 999. RunWorkerCompleted reads
        ' that value only when the run was not cancelled.
        Dim lngResult As Long = 0

        Try
            mblnCancel = False

            Select Case mbgwExec
                Case gebgwExec.JvDataHanro      '#4395
                    'JV-Data取込（坂路調教）ボタン時の処理
                    If Not MfnGetJvDataHanro(mbgwExec, lngResult) Then
                        ' When the import fails, its code goes through unchanged, including 0 if
                        ' nothing set a code.
                        e.Result = lngResult
                    Else
                        ' A negative code after success is kept, and any other code becomes 0, the
                        ' success case.
                        If lngResult < 0 Then
                            e.Result = lngResult
                        Else
                            e.Result = 0
                        End If
                    End If

                Case Else
                    ' Any other mode requests cancellation, so RunWorkerCompleted takes the
                    ' cancelled branch.
                    Me.BackgroundWorker1.CancelAsync()

            End Select

            If BackgroundWorker1.CancellationPending Then
                ' With e.Cancel set, RunWorkerCompleted sees e.Cancelled and leaves before reading
                ' e.Result, which it must not read in that state.
                e.Cancel = True
                mblnCancel = True
            End If

        Catch ex As Exception
            GsbSetTxtOut(ex.ToString & Chr(&HD) & Chr(&HA))
            ' 999 has no case of its own, so it lands in the generic failure message. The
            ' exception text is already in the log.
            e.Result = 999
            Me.BackgroundWorker1.CancelAsync()
        End Try

    End Sub

    ''' <summary>
    ''' プログレスバーの値が変わった時に実行される
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        ' The JvDataHanro branch does nothing. Progress is shown through the Invoke-based Gsb
        ' methods instead.
        Try
            Select Case mbgwExec
                Case gebgwExec.JvDataHanro    '#4395

            End Select

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 処理が終わった時に実行される
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Runs on the UI thread after DoWork. It shows one message for the outcome, and the
        ' Finally block always ends by closing the form in this mode.
        Dim strDataSyubetu As String = ""

        Try
            '処理が途中で取り消された時の設定
            If e.Cancelled Then
                Select Case mbgwExec
                    Case gebgwExec.JvDataHanro      '#4395
                        clsJvCommon.gMessageInfoShow("キャンセルされました。", "情報")
                End Select

                ' Exit Sub still runs the Finally block, so a cancelled run also closes the form.
                Exit Sub
            End If

            Select Case mbgwExec
                Case gebgwExec.JvDataHanro

                    strDataSyubetu = "坂路調教"

                    ' The result codes come from DoWork and MfnJvDataHanroReadBgw. -1 and -2 reuse
                    ' the information stored in frmDllCommon.mstcJvErrInfo. Codes this form never
                    ' sets fall through to their own messages, or to Case Else.
                    Select Case e.Result
                        Case -1                 'JVOpen等でのエラー時の設定
                            frmDllCommon.gJvErrorMessage(frmDllCommon.mstcJvErrInfo.lngReutrnCode, frmDllCommon.mstcJvErrInfo.strMethodName, frmDllCommon.mstcJvErrInfo.strTitle)
                        Case -2                 'パラメータでのエラー時の設定
                            clsJvCommon.gMessageExclamationShow(frmDllCommon.mstcJvErrInfo.strMethodName, "警告")
                        Case 0                  '取り込み成功時の設定
                            clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strDataSyubetu & "）が終了しました。", "情報")
                            ' Only this case sets the shared flag behind DownLoadExecuteResult.
                            frmDllCommon.mblnDlExecuteFlg = True                                   ' #8186 DLフラグ設定
                        Case 1                  '取り込み対象データが存在しない時の設定
                            clsJvCommon.gMessageInfoShow("JV-Data読み込み（" & strDataSyubetu & "）の対象データが存在しません。", "情報")
                        Case 2                  'JV-Link初期化失敗時の設定
                            clsJvCommon.gMessageExclamationShow("JV-Linkの初期化ができません。SIDを設定してください。", "警告")
                        Case 3                  'データ項目が設定されていない時の設定
                            clsJvCommon.gMessageExclamationShow("取得するデータが設定されていません。", "警告")
                        Case 4                  'データのダウンロード失敗時の設定
                            clsJvCommon.gMessageExclamationShow("JV-Dataのダウンロードに失敗しました。", "警告")
                        Case 5                  '取り込むデータがない場合エラー
                            clsJvCommon.gMessageInfoShow("取り込むデータは存在しません。", "情報")
                        Case 6                  'データ更新失敗した場合のエラー
                            clsJvCommon.gMessageExclamationShow("JV-Dataの取り込みに失敗しました。", "警告")
                        Case 7
                            clsJvCommon.gMessageInfoShow("ダウンロード情報の更新に失敗しました。", "情報")
                        Case 8
                            clsJvCommon.gMessageInfoShow("坂路調教テーブルの削除に失敗しました。", "情報")
                        Case 9
                            clsJvCommon.gMessageInfoShow("坂路調教テーブルの作成に失敗しました。", "情報")
                        Case Else
                            clsJvCommon.gMessageExclamationShow("JV-Data読み込み（" & strDataSyubetu & "）に失敗しました。", "警告")
                    End Select

                Case Else


            End Select

        Catch ex As Exception
            clsJvCommon.gExceptionMessage(ex)
        Finally
            Select Case mbgwExec
                Case gebgwExec.JvDataHanro      '#4395
                    ' The flag is set first so that FormClosing lets this code-driven close
                    ' through.
                    mblnFormCloseFlg = True
                    Call GsbThisFormClose()

                Case Else
                    ' For other modes the form stays open and returns to its idle state.
                    Call GsbButtonUnEnabled()
                    Call mProgressMaxValueTextClear()
                    Call GsbSetDownLoadProgressInit(0)
            End Select

            ' Runs on every branch and always writes the same title.
            Call GsbSetDownLoadProgressTitle("ダウンロード")
        End Try

    End Sub

#End Region

#Region " DownLoadプログレス Delegate処理 "

    ''' <summary>
    ''' 読込み回数テキストのDelegate設定
    ''' </summary>
    ''' <param name="PintValue"></param>
    ''' <param name="PintMaxValue"></param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadCountText(PintValue As Integer, PintMaxValue As Integer)

        Try
            ' Called from both threads, and re-enters itself on the UI thread when needed. The
            ' pair 0,0 clears the label, and any other pair prints "value/max", for example 3 and
            ' 10 as "3/10".
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadCountTextDelegate(AddressOf GsbSetDownLoadCountText), PintValue, PintMaxValue)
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
    ''' ログを出力するDelegate設定
    ''' </summary>
    ''' <param name="pstrValue"></param>
    ''' <remarks></remarks>
    Public Sub GsbSetTxtOut(ByVal pstrValue As String)

        Try
            If Me.InvokeRequired Then
                ' Log lines from the worker are passed to the UI thread before reaching
                ' clsDbCreate.gGalnoLio.
                Me.Invoke(New GsbSetTxtOutDelegate(AddressOf GsbSetTxtOut), pstrValue)
            Else
                Call clsDbCreate.gGalnoLio.GsbDebug(pstrValue)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ダウンロードタイトルをセットするDelegate設定
    ''' </summary>
    ''' <param name="PstrText"></param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressTitle(PstrText As String)

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadProgressTitleDelegate(AddressOf GsbSetDownLoadProgressTitle), PstrText)
            Else
                ' A blank title is ignored, so callers cannot clear Label1 through this method.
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
    '''  プログレスバーの最大値をセットする
    ''' </summary>
    ''' <param name="PintMaxValue"></param>
    ''' <remarks></remarks>
    Public Sub GsbSetDownLoadProgressInit(PintMaxValue As Integer)

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbSetDownLoadProgressInitDelegate(AddressOf GsbSetDownLoadProgressInit), PintMaxValue)
            Else
                ' The maximum is capped at 100, so 250 gives 100 and 40 gives 40.
                ' GsbDownLoadProgress scales its values to match.
                prgDownload.Minimum = 0

                If PintMaxValue < 100 Then
                    prgDownload.Maximum = PintMaxValue
                Else
                    prgDownload.Maximum = 100
                End If
                prgDownload.Value = 0

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' プログレスバーの処理
    ''' </summary>
    ''' <param name="PintValue"></param>
    ''' <param name="PintMaxValue"></param>
    ''' <remarks></remarks>
    Public Sub GsbDownLoadProgress(PintValue As Integer, PintMaxValue As Integer)
        Dim i As Integer

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbDownLoadProgressDelegate(AddressOf GsbDownLoadProgress), PintValue, PintMaxValue)
            Else
                ' Below 100 the value is used as it stands (value/max*max). From 100 up it becomes
                ' a percentage, so 30 of 200 gives 15. A max of 0 leaves i at 0.
                If PintMaxValue <> 0 Then
                    If PintMaxValue < 100 Then
                        i = CInt(PintValue / PintMaxValue * PintMaxValue)
                    Else
                        i = CInt(PintValue / PintMaxValue * 100)
                    End If
                End If

                ' Clamped to the bar maximum, so an overshooting status never makes the Value
                ' setter throw.
                If prgDownload.Maximum >= i Then
                    prgDownload.Value = i
                Else
                    prgDownload.Value = prgDownload.Maximum
                End If

                ' Redraws only when the value is a multiple of 5, which keeps frequent updates
                ' cheaper.
                If prgDownload.Value Mod 5 = 0 Then
                    prgDownload.Refresh()
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Jv-Readを実行
    ''' </summary>
    ''' <param name="PstrBuff"></param>
    ''' <param name="PintBuffSize"></param>
    ''' <param name="PstrFileName"></param>
    ''' <param name="PintResult"></param>
    ''' <remarks></remarks>
    Public Sub GsbJvLinkJvRead(ByRef PstrBuff As String, ByRef PintBuffSize As Integer, ByRef PstrFileName As String, ByRef PintResult As Integer)

        Try
            ' ByRef arguments cannot pass through Invoke directly, so they go into an object
            ' array. The call updates that array, and the values are copied back into the caller's
            ' variables.
            If Me.InvokeRequired Then
                Dim parameters(3) As Object

                parameters(0) = PstrBuff
                parameters(1) = PintBuffSize
                parameters(2) = PstrFileName
                parameters(3) = PintResult
                Me.Invoke(Me.JvLinkJvReadDelegate, parameters)

                PstrBuff = CStr(parameters(0))
                PintBuffSize = CInt(parameters(1))
                PstrFileName = CStr(parameters(2))
                PintResult = CInt(parameters(3))

            Else
                ' JVRead returns its status, and the record text, size and current file name come
                ' back through the ByRef arguments.
                PintResult = AxJVLink1.JVRead(PstrBuff, PintBuffSize, PstrFileName)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " その他Delegate処理 "

    ''' <summary>
    ''' フォームを閉じるDelegate設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GsbThisFormClose()

        Try
            ' Used by RunWorkerCompleted. Callers set mblnFormCloseFlg first, since this Close
            ' reaches FormClosing as a user close.
            If Me.InvokeRequired Then
                Me.Invoke(New GsbThisFormCloseDelegate(AddressOf GsbThisFormClose))
            Else
                Me.Close()
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 実行ボタンを使用不能にするDelegate設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GsbButtonEnabled()

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbButtonEnabledDelegate(AddressOf GsbButtonEnabled))
            Else
                ' Locks the dates and the execute button for the run. Despite the method name,
                ' this disables the inputs.
                txtStartData.Enabled = False
                txtEndData.Enabled = False
                btnExecute.Enabled = False

                ' btnEnd_Click tests this exact text, so a click now requests cancellation instead
                ' of closing the form.
                btnEnd.Text = "キャンセル"
                btnEnd.Refresh()

                mblnCancel = False

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 実行ボタンを使用可能にするDelegate設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GsbButtonUnEnabled()

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New GsbButtonUnEnabledDelegate(AddressOf GsbButtonUnEnabled))
            Else
                ' Restores the idle state: the inputs are enabled again and the button text goes
                ' back to 閉じる, which btnEnd_Click treats as close.
                txtStartData.Enabled = True
                txtEndData.Enabled = True

                btnExecute.Enabled = True

                btnEnd.Text = "閉じる"
                btnEnd.Refresh()

                mblnCancel = False

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " Get・Set　JV-Dataファイル読み込み処理　"

    ''' <summary>
    ''' 坂路調教データをダウンロードし、データベースへ設定をする
    ''' </summary>
    ''' <param name="PlngResult"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MfnGetJvDataHanro(ByVal pbgwExec As gebgwExec, ByRef PlngResult As Long) As Boolean

        ' Wraps the whole import with timing and logging. It returns True only when PlngResult
        ' ends at 0. An empty data-space id returns False at once, with PlngResult left as the
        ' caller set it.
        Dim lcstcDataId As frmDllCommon.gstcDataShubetuId = Nothing

        Dim blnOpenWrite As Boolean = False
        Dim dtmDateStart As Date = Now
        Dim dtmDateEnd As Date = Nothing
        Dim eReadType As frmDllCommon.geReadType = frmDllCommon.geReadType.ReadTypeHanro
        Dim strTime As String = ""
        Dim strDataSpace As String = ""
        Dim intRecCount As Integer = 0

        Try

            ' The structure is reset before SetJvDataReadId fills it by reference for one data
            ' type (intRecCount = 1).
            lcstcDataId.Init()

            intRecCount = 1

            strDataSpace = frmDllCommon.SetJvDataReadId(frmDllCommon.geJvDataReadDiv.JvDataHanro, intRecCount, lcstcDataId)      '#4387

            ' An empty data-space id skips the whole run, including the log lines.
            If strDataSpace = String.Empty Then
                Return blnOpenWrite
            End If

            GsbSetTxtOut("JV-Data読み込み（坂路調教）" & Chr(&HD) & Chr(&HA))
            GsbSetTxtOut("データ設定開始時間：" & dtmDateStart & Chr(&HD) & Chr(&HA))

            'JV-Dataの坂路調教情報取得処理
            If MfnJvDataHanroReadBgw(eReadType, lcstcDataId, PlngResult) Then
                ' On success the result code is forced to 0. On failure the code set inside
                ' MfnJvDataHanroReadBgw is kept.
                PlngResult = 0
            End If

            dtmDateEnd = Now
            ' Elapsed time in whole seconds, so a run from 10:00:00 to 10:01:05 logs "65秒".
            strTime = strTime & DateDiff(DateInterval.Second, dtmDateStart, dtmDateEnd) & "秒"

            GsbSetTxtOut("データ設定終了時間：" & dtmDateEnd & Chr(&HD) & Chr(&HA))
            GsbSetTxtOut("経過時間：" & strTime & Chr(&HD) & Chr(&HA))

            ' The return value is derived from the final code, so a success path that left a
            ' nonzero code would still report failure.
            If PlngResult = 0 Then
                blnOpenWrite = True
            End If

        Catch ex As Exception
            Throw ex
        End Try

        ' Reached only when no exception was raised. Exceptions go on to DoWork, which reports
        ' them as result 999.
        Return blnOpenWrite

    End Function
#End Region

End Class
