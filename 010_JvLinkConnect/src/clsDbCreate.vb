' Opens or creates the program's BriraRen database, checks that it belongs to this system,
' converts it when the library reports an unconverted version, and builds its tables; it also
' handles deleting the hill-training (坂路調教) data. GfnDatabaseCheck is the entry point: it points
' the three shared BriraRen handles at one folder through GsbSetDatabasePath, reads or creates the
' database, caches its name, version and system name, and may call GfnDatabaseConvert. Shared
' settings steer conversion and deletion: the convert flag, the message-type properties and the
' deletion pattern. Callers must set these before calling the check or delete functions. Failures
' return False, usually after a warning dialog that appends gBriraRen's error text, and caught
' exceptions are rethrown.
Option Strict Off
Option Explicit On

Imports BriraRen

Public Class clsDbCreate
    ''' <summary>
    ''' Appended to Application.StartupPath when no folder is given; the leading backslash supplies
    ''' the separator, so a startup path of C:\App gives C:\App\UVNDB.
    ''' </summary>
    Const DATABASE_PATH = "\UVNDB"
    ''' <summary>
    ''' Passed to DBCreate as the owning system name and later compared, after trimming both sides,
    ''' with the system name read back from the database.
    ''' </summary>
    Public Const SYSTEM_NAME = "馬見Next"
    ''' <summary>
    ''' Shared handles, one per process. Every method here reads its error code and message from
    ''' gBriraRen.
    ''' </summary>
    Public Shared gBriraRen As New BriraRenDiv.BriraRenDiv
    Public Shared gBriraRenImage As New BriraRenDiv.BriraRenDiv
    ''' <summary>
    ''' Read handle for a table that is copied while gBriraRen writes another (GfnJvTableTransfer_4X0).
    ''' </summary>
    Public Shared gRdBriraRen As New BriraRenDiv.BriraRenDiv
    ''' <summary>
    ''' Log writer used by GsbBriraRenErrOutputLog and by the deletion count in MfnhanroDataDelete;
    ''' both go through GsbErr.
    ''' </summary>
    Public Shared gGalnoLio As New GalnoLio.GalnoLio

    ''' <summary>
    ''' These three cache what DBInfoGet returned in the most recent GfnDatabaseCheck and stay empty
    ''' until that runs; mstrAplName also appears in the conversion prompt text.
    ''' </summary>
    Private Shared mstrDbName As String = ""
    Private Shared mstrDbVersion As String = ""
    Private Shared mstrAplName As String = ""

    ''' <summary>
    ''' BriraRen エラーコード
    ''' </summary>
    Public Shared ReadOnly Property GsbBriraRenErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            ' Read live from gBriraRen, so it reflects only the latest call on that handle and
            ' never the status of gBriraRenImage or gRdBriraRen.
            Return gBriraRen.ErrCode
        End Get
    End Property
    ''' <summary>
    ''' BriraRen エラーメッセージ
    ''' </summary>
    Public Shared ReadOnly Property GsbBriraRenErrMessage() As String
        Get
            Return gBriraRen.ErrMessage
        End Get
    End Property
    ''' <summary>
    ''' BriraRen データーベース名称
    ''' </summary>
    Public Shared ReadOnly Property GsbBriraRenName() As String
        Get
            Return mstrDbName
        End Get
    End Property
    ''' <summary>
    ''' BriraRen　データベースバージョン
    ''' </summary>
    Public Shared ReadOnly Property GsbBriraRenVersion() As String
        Get
            Return mstrDbVersion
        End Get
    End Property
    ''' <summary>
    ''' BriraRen　データベースを使用しているシステム名
    ''' </summary>
    Public Shared ReadOnly Property GsbAmsAplName() As String
        Get
            Return mstrAplName
        End Get
    End Property
    ''' <summary>
    ''' このシステムの名称（データベースを作成・使用するシステム名）
    ''' </summary>
    Public Shared ReadOnly Property GstrSystemName() As String
        Get
            Return SYSTEM_NAME
        End Get
    End Property

    ''' <summary>
    ''' データベースコンバートの実行可否
    ''' </summary>
    Private Shared mblnConvertExecute As Boolean = False
    ''' <summary>
    ''' データベースコンバートの実行可否
    ''' </summary>
    Public Shared Property GsbAmsExecuteConvert() As Boolean
        Set(ByVal value As Boolean)
            ' Defaults to False, in which case GfnDatabaseCheck returns False on ERR_DB_CONVERT
            ' without converting and without showing any dialog.
            mblnConvertExecute = value
        End Set
        Get
            Return mblnConvertExecute
        End Get
    End Property
    ''' <summary>
    ''' データベースコンバートのメッセージタイプ
    ''' </summary>
    Private Shared meConvertMsg As eDbConvertMsgType = eDbConvertMsgType.None
    ''' <summary>
    ''' データベースコンバートのメッセージタイプ
    ''' </summary>
    Public Shared Property GsbAmsExecuteConvertMsgShow() As eDbConvertMsgType
        Set(ByVal value As eDbConvertMsgType)
            ' None, the default, means GfnDatabaseConvert converts without asking or informing the
            ' user.
            meConvertMsg = value
        End Set
        Get
            Return meConvertMsg
        End Get
    End Property

    ''' <summary>
    ''' データ移行のメッセージタイプ
    ''' </summary>
    Public Shared Property GsbAmsExecuteDataTransferMsgShow() As eDbDataTransferMsgType

    ''' <summary>
    ''' 坂路調教削除のメッセージタイプ
    ''' </summary>
    Private Shared meHaoroDelMsg As eHanroDelMsgType = eHanroDelMsgType.None
    ''' <summary>
    ''' 坂路調教削除のメッセージタイプ
    ''' </summary>
    Public Shared Property GsbAmsHanroDelMsgShow() As eHanroDelMsgType
        Set(ByVal value As eHanroDelMsgType)
            ' None, the default, lets GfnHanroDataDelete proceed without any dialog.
            meHaoroDelMsg = value
        End Set
        Get
            Return meHaoroDelMsg
        End Get
    End Property
    ''' <summary>
    ''' 坂路調教データの削除パターン
    ''' </summary>
    Private Shared meHanroDateDelPattern As eHanroDelPattern = eHanroDelPattern.NoExecute
    ''' <summary>
    ''' 坂路調教データの削除パターン
    ''' </summary>
    Public Shared Property GsbAmsHanroDataDeletePattern() As eHanroDelPattern
        Set(ByVal value As eHanroDelPattern)
            ' Defaults to NoExecute, so GfnHanroDataDelete still runs DataConvert but removes
            ' nothing and returns True.
            meHanroDateDelPattern = value
        End Set
        Get
            Return meHanroDateDelPattern
        End Get
    End Property

    ''' <summary>
    ''' データベースの存在チェックを行います
    ''' </summary>
    ''' <param name="pstrPath">データベース格納パス</param>
    ''' <returns>判定結果</returns>
    Public Shared Function GfnDatabaseCheck(ByVal pstrPath As String) As Boolean
        Dim strDbName As String         'この処理での使用DB名
        Dim strDbVersion As String      'この処理での使用DBバージョン
        Dim strAplName As String        'この処理での使用システム名
        Dim strErrMessage As String     'エラーメッセージ
        Dim strMessage As String        'メッセージ

        ' Order matters here: the path is set, the database is read or created, ownership is
        ' checked, conversion is resolved, and only then are the two table groups created.
        Try

            strDbName = ""
            strDbVersion = ""
            strAplName = ""
            strErrMessage = ""
            '検索データパスをセット
            Call GsbSetDatabasePath(pstrPath)

            'データベースの存在をチェック
            If gBriraRen.DBInfoGet(strDbName, strDbVersion, strAplName) = False Then
                mstrDbName = strDbName
                mstrDbVersion = strDbVersion
                mstrAplName = strAplName
                Select Case gBriraRen.ErrCode
                    Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_NOT_EXIST         'データベース不在
                        ' After a successful create, the info is read again so the system-name
                        ' check below sees the name DBCreate wrote rather than the empty strings
                        ' from the failed read.
                        If gBriraRen.DBCreate(SYSTEM_NAME) = False Then
                            '作成エラー
                            strErrMessage = GsbBriraRenErrMessage
                            If strErrMessage.Trim <> "" Then
                                strErrMessage = Environment.NewLine + strErrMessage
                            End If
                            Call clsJvCommon.gMessageExclamationShow("データベースの作成に失敗しました。" + strErrMessage, "警告")
                            ' Assigning the function name and then exiting returns False, the same
                            ' as Return False elsewhere.
                            GfnDatabaseCheck = False
                            Exit Function
                        End If
                        '作成したデータベースの名称・バージョン・システム名を取得する
                        Call gBriraRen.DBInfoGet(strDbName, strDbVersion, strAplName)
                    Case BriraRen.BriraRen.ERR_STATUS.NO_ERR             '正常
                        '取得成功時は何もしない
                    Case Else
                        ' Enum ToString gives the member name, so an unlisted code such as
                        ' OTHER_REVISION with the message "x" produces a line break followed by
                        ' "OTHER_REVISIONx" under the warning.
                        strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                        If strErrMessage.Trim <> "" Then
                            strErrMessage = Environment.NewLine + strErrMessage
                        End If
                        Call clsJvCommon.gMessageExclamationShow("データベースの存在チェックに失敗しました。" + strErrMessage, "警告")
                        Return False
                End Select
            End If

            ' The cached values are written again here so the properties also reflect a successful
            ' first read or the re-read after creation.
            mstrDbName = strDbName
            mstrDbVersion = strDbVersion
            mstrAplName = strAplName

            ' strAplName is the value DBInfoGet filled in, read again after DBCreate.
            If Trim(strAplName) <> Trim(SYSTEM_NAME) Then
                Call clsJvCommon.gMessageExclamationShow("データベースとアプリケーションが一致しません。", "警告")
                Return False
            End If

            ' gBriraRen.ErrCode holds the status of the last BriraRen call, which is DBCreate after a
            ' fresh create, otherwise DBInfoGet. OTHER_REVISION is handled here only when
            ' DBInfoGet returned True; a False with that code already ended in the error branch
            ' above.
            Select Case gBriraRen.ErrCode
                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_CONVERT 'DB未変換
                    ' Conversion runs only when a caller has enabled GsbAmsExecuteConvert;
                    ' GfnDatabaseConvert may still return False if the user declines its Yes/No
                    ' prompt.
                    If mblnConvertExecute = True Then
                        'DBの強制変換
                        If GfnDatabaseConvert() = False Then
                            Return False
                        End If
                    Else
                        Return False
                    End If

                Case BriraRen.BriraRen.ERR_STATUS.NO_ERR             '正常
                    '取得成功時は何もしない
                Case Else
                    strMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                    If strMessage.Trim <> "" Then
                        strMessage = Environment.NewLine + strMessage
                    End If
                    Call clsJvCommon.gMessageExclamationShow("データベースの存在チェックに失敗しました。" + strMessage, "警告")
                    Return False
            End Select

            'テーブル作成（JRA-VAN提供分）
            If clsTbCreate.GfnJraVanTableCreate() = False Then
                strErrMessage = GsbBriraRenErrMessage
                If strErrMessage.Trim <> "" Then
                    strErrMessage = Environment.NewLine + strErrMessage
                End If
                Call clsJvCommon.gMessageExclamationShow("テーブルの作成（JRA-VAN提供分）に失敗しました。" + strErrMessage, "警告")
                Return False
            End If

            'テーブル作成（JRA-VAN以外）
            If clsTbCreate.GfnOriginalTableCreate() = False Then
                strErrMessage = GsbBriraRenErrMessage
                If strErrMessage.Trim <> "" Then
                    strErrMessage = Environment.NewLine + strErrMessage
                End If
                Call clsJvCommon.gMessageExclamationShow("テーブルの作成（JRA-VAN以外）に失敗しました。" + strErrMessage, "警告")
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' データベースの存在するパスをセットする
    ''' </summary>
    ''' <param name="pstrPath">設定するパス</param>
    Public Shared Sub GsbSetDatabasePath(ByRef pstrPath As String)
        ' pstrPath is ByRef, so the normalized folder is written back to the caller's variable;
        ' GfnDatabaseCheck receives its own argument ByVal, so its caller's string is left
        ' unchanged.
        Dim strPath As String = ""

        Try

            'データベースディレクトリをセット
            If pstrPath.Trim = "" Then
                ' An empty or blank path falls back to the startup folder, while "  D:\Data  "
                ' becomes "D:\Data" because only the trimmed value is used.
                strPath = Application.StartupPath + DATABASE_PATH
            Else
                strPath = pstrPath.Trim
            End If
            pstrPath = strPath

            'ディレクトリが存在しない場合は作成する
            If System.IO.Directory.Exists(strPath) = False Then
                ' CreateDirectory makes the folder and any missing parent folders, so the BriraRen
                ' handles always get a folder that exists.
                System.IO.Directory.CreateDirectory(strPath)
            End If
            ' All three BriraRen handles share one folder, so table copies between gBriraRen and
            ' gRdBriraRen stay within the same database location; gGalnoLio is not affected.
            gBriraRen.BriraRenPath = strPath
            gBriraRenImage.BriraRenPath = strPath
            gRdBriraRen.BriraRenPath = strPath
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' AmsDBのエラー情報をログに出力する
    ''' </summary>
    Public Shared Sub GsbBriraRenErrOutputLog()
        Dim strLog As String = ""

        Try

            ' The numeric value of the code is logged, not the enum name; a code of 3 with the
            ' message "abc" is logged as "3：abc".
            strLog = strLog & CInt(GsbBriraRenErrCode)
            strLog = strLog + "："
            strLog = strLog + GsbBriraRenErrMessage

            If strLog.Trim <> "" Then
                gGalnoLio.GsbErr(strLog)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パスのデータベースをコンバートする
    ''' </summary>
    ''' <param name="pstrVersion">"":最新までの全てのバージョンアップ（DataConvertが順に行う）</param>
    ''' <param name="pstrPath">データベース格納パス</param>
    ''' <returns>判定結果</returns>
    Public Shared Function GfnDatabaseConvert(ByVal pstrVersion As String, ByVal pstrPath As String) As Boolean
        ' Setting the path first makes the parameterless overload act on that folder. The version
        ' argument is not passed on, so DataConvert decides which steps to run.
        Call GsbSetDatabasePath(pstrPath)
        Return GfnDatabaseConvert()
    End Function

    ''' <summary>
    ''' データベースをコンバートチェックする
    ''' </summary>
    ''' <returns>判定結果</returns>
    Public Shared Function GfnDatabaseConvert() As Boolean
        Dim strErrMessage As String = ""
        Dim mblnExeCute As Boolean = False

        Try

            'ここでコンバートしなければならない
            mblnExeCute = True
            Select Case meConvertMsg
                Case eDbConvertMsgType.InfoMsg
                    ' mstrAplName is filled only by GfnDatabaseCheck, so when this runs through
                    ' the path overload without a prior check, the prompt starts with whatever
                    ' name was last cached, initially empty.
                    Call clsJvCommon.gMessageInfoShow(mstrAplName + "のデータ変換が必要です。" + System.Environment.NewLine _
                                                   + "変換処理を実行します。", "情報")
                Case eDbConvertMsgType.YesNoMsg
                    If clsJvCommon.gfnYesNoMessage(mstrAplName + "のデータ変換が必要です。" + System.Environment.NewLine _
                                                   + "変換処理を実行しますか？", "確認") = MsgBoxResult.No Then
                        mblnExeCute = False
                    End If
            End Select

            If mblnExeCute = True Then

                'Xmlバージョン更新処理
                If gBriraRen.DataConvert = False Then
                    strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                    If strErrMessage.Trim <> "" Then
                        strErrMessage = Environment.NewLine + strErrMessage
                    End If
                    Call clsJvCommon.gMessageExclamationShow("データベースのコンバートに失敗しました。" + strErrMessage, "警告")
                    Return False
                End If
            Else
                ' A declined conversion returns False without a warning; GfnDatabaseCheck passes
                ' this straight back to its caller.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 坂路調教データ削除チェックを実行する
    ''' </summary>
    ''' <returns>判定結果</returns>
    ''' <remarks>
    ''' 坂路調教データ（JV-HC01）を削除チェックする
    ''' </remarks>
    Public Shared Function GfnHanroDataDelete() As Boolean
        Dim strErrMessage As String = ""
        Dim mblnExeCute As Boolean = False

        Try

            '本来、坂路調教データ削除処理に入る前に、データベースのコンバートチェックを行なっている
            'コンバートを行なっていない場合はここで行なう
            mblnExeCute = True
            Select Case meHaoroDelMsg
                Case eHanroDelMsgType.InfoMsg
                    Call clsJvCommon.gMessageInfoShow("坂路調教のデータを削除します。", "情報")
                Case eHanroDelMsgType.YesNoMsg
                    If clsJvCommon.gfnYesNoMessage("坂路調教のデータを削除します。" + System.Environment.NewLine _
                                                   + "実行しますか？", "確認") = MsgBoxResult.No Then
                        mblnExeCute = False
                    End If
            End Select

            If mblnExeCute = True Then
                'まだ行なっていない場合(通常このパスには来ない)
                If gBriraRen.DataConvert = False Then
                    strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                    If strErrMessage.Trim <> "" Then
                        strErrMessage = Environment.NewLine + strErrMessage
                    End If
                    Call clsJvCommon.gMessageExclamationShow("データベースのコンバートに失敗しました。" + strErrMessage, "警告")
                    Return False
                End If

                '削除処理
                Select Case meHanroDateDelPattern
                    Case eHanroDelPattern.DataDelete          'データを消す
                        If MfnhanroDataDelete() = False Then
                            Return False
                        End If
                    Case eHanroDelPattern.TableDelAdd         'テーブルを削除して再作成する
                        If MfnHanroTableReCreate() = False Then
                            Return False
                        End If
                    Case eHanroDelPattern.NoExecute
                End Select
            Else
                ' Declining the prompt returns False with no dialog, and neither DataConvert nor
                ' any deletion has run at that point.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' 坂路調教データを消す
    ''' </summary>
    ''' <returns>判定結果</returns>
    Private Shared Function MfnhanroDataDelete() As Boolean
        Dim strErrMessage As String = ""
        Dim aSelectInfos() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim strOrderBy As String = ""
        Dim sreReadMode As BriraRen.BriraRen.READMODE
        Dim lngDeleteCount As Long = 0

        Try

            ' Zero is cast to the READMODE enum, so whichever member has value 0 is used for every
            ' DataSelect below.
            sreReadMode = 0

            ' ReDim with an upper bound of 3 makes four entries, indices 0 to 3, one per field
            ' name; the sort string stays empty.
            ReDim aSelectInfos(3)
            aSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("TresenKubun", "")
            aSelectInfos(1) = clsTbCreate.GfnSetSelectFieldInfo("ChokyoDate", "")
            aSelectInfos(2) = clsTbCreate.GfnSetSelectFieldInfo("ChokyoTime", "")
            aSelectInfos(3) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            'データーの取得
            Do While gBriraRen.DataSelect(clsJV_HC_HANRO.gstrTNM_JvHcHanro, 0, aSelectInfos, strOrderBy, 0, sreReadMode)

                'データの削除
                If gBriraRen.DataDelete(clsJV_HC_HANRO.gstrTNM_JvHcHanro) = False Then
                    strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                    If strErrMessage.Trim <> "" Then
                        strErrMessage = Environment.NewLine + strErrMessage
                    End If
                    Call clsJvCommon.gMessageExclamationShow("坂路調教のデータ削除に失敗しました。" + strErrMessage, "警告")
                    Return False
                End If

                ' Long is used for the count, so large tables cannot overflow it the way a 16-bit
                ' Integer could.
                lngDeleteCount = lngDeleteCount + 1
            Loop
            Return True

        Catch ex As Exception
            Throw ex
        Finally
            '削除件数があればログに出力する
            If lngDeleteCount > 0 Then
                ' Finally runs on the normal return, on the early False return and on a rethrown
                ' exception, so the number of rows already deleted is logged in every case where
                ' at least one row was removed.
                Call clsDbCreate.gGalnoLio.GsbErr("坂路調教のデータ削除件数：" + lngDeleteCount.ToString + " 件")
            End If
        End Try

    End Function
    ''' <summary>
    ''' 坂路調教テーブルの再作成を行う
    ''' </summary>
    ''' <returns>判定結果</returns>
    Private Shared Function MfnHanroTableReCreate() As Boolean
        Dim strErrMessage As String = ""

        Try

            'テーブルの削除
            If gBriraRen.TableDelete(clsJV_HC_HANRO.gstrTNM_JvHcHanro) = False Then
                strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                If strErrMessage.Trim <> "" Then
                    strErrMessage = Environment.NewLine + strErrMessage
                End If
                Call clsJvCommon.gMessageExclamationShow("坂路調教テーブルの削除に失敗しました。" + strErrMessage, "警告")
                Return False
            End If

            'テーブルの作成
            If clsJV_HC_HANRO.GfnJvHcHanroTable() = False Then
                ' The error text comes from gBriraRen, so it is meaningful only if
                ' GfnJvHcHanroTable records its failure on that shared handle.
                strErrMessage = gBriraRen.ErrCode.ToString + GsbBriraRenErrMessage
                If strErrMessage.Trim <> "" Then
                    strErrMessage = Environment.NewLine + strErrMessage
                End If
                Call clsJvCommon.gMessageExclamationShow("坂路調教テーブルの作成に失敗しました。" + strErrMessage, "警告")
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' データベースのコンバートのタイプ
    ''' </summary>
    Public Enum eDbConvertMsgType
        ''' <summary>
        ''' 何もしない
        ''' </summary>
        None = 0
        ''' <summary>
        ''' 情報メッセージのみ　(処理は実行)
        ''' </summary>
        InfoMsg = 1
        ''' <summary>
        ''' 確認メッセージ　(押されたらする)
        ''' </summary>
        YesNoMsg = 2
    End Enum

    ''' <summary>
    ''' データ移行のメッセージのタイプ
    ''' </summary>
    Public Enum eDbDataTransferMsgType
        ''' <summary>
        ''' Same three values as eDbConvertMsgType. In this class it is only the type of
        ''' GsbAmsExecuteDataTransferMsgShow, and no method here reads that property.
        ''' </summary>
        None = 0
        InfoMsg = 1
        YesNoMsg = 2
    End Enum

    ''' <summary>
    ''' 坂路調教データの削除のタイプ
    ''' </summary>
    Public Enum eHanroDelMsgType
        ''' <summary>
        ''' 何もしない
        ''' </summary>
        None = 0
        ''' <summary>
        ''' 情報メッセージのみ　(処理は実行)
        ''' </summary>
        InfoMsg = 1
        ''' <summary>
        ''' 確認メッセージ　(押されたらする)
        ''' </summary>
        YesNoMsg = 2
    End Enum

    ''' <summary>
    ''' 坂路調教データ削除方法のパターン
    ''' </summary>
    Public Enum eHanroDelPattern
        ''' <summary>
        ''' 何もしない
        ''' </summary>
        NoExecute = 0
        ''' <summary>
        ''' データを削除する
        ''' </summary>
        DataDelete = 1
        ''' <summary>
        ''' テーブルを再作成する
        ''' </summary>
        TableDelAdd = 2
    End Enum

End Class
