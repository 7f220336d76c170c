Imports BriraRen
Imports BriraRen.BriraRen
Imports BriraRenDiv
Imports GalnoLio
Imports System.Reflection.MethodBase

''' <summary>
''' AMSデータベースクラス
''' </summary>
''' <remarks></remarks>
Public Class AMSDatabase
    Implements System.IDisposable


    Private MclsBriraRen As New BriraRenDiv.BriraRenDiv          ' AMSデータベース制御クラス
    Private MclsLog As New GalnoLio.GalnoLio             ' AMSログクラス
    Private MstrFolderPath As String                ' データベースフォルダ
    Private MstrDBName As String                    ' データベース名
    Private MstrVersion As String                   ' バージョン
    Private MstrAplName As String                   ' アプリ名称
    Private MstrExeName As String                   ' 実行名称
    Private MstrMessage As String                   ' メッセージ
    Private MstcFeild As BriraRen.BriraRen.DataFieldInfo() = Nothing      ' フィールドAREA
    Private MblnExclusion As Boolean                ' 排他ロック

    '---- プロパティ定義
    ''' <summary>
    ''' データベースフォルダプロパティ(Get/Set)
    ''' </summary>
    ''' <value>データベースフォルダ(String)</value>
    ''' <returns>データベースフォルダ(String)</returns>
    ''' <remarks>データベースフォルダを格納する</remarks>
    Public Property FolderPath() As String
        '---------------------------------------------------------------------------
        '   機能：データベースフォルダを設定する
        '   引数：vstrFolderPath    : データベースフォルダ(in)
        ' 　戻値：なし
        '   機能：データベースフォルダを取得する
        '   引数：なし
        ' 　戻値：データベースフォルダ
        '---------------------------------------------------------------------------
        Get
            FolderPath = MstrFolderPath
        End Get
        Set(ByVal vstrFolderPath As String)
            MstrFolderPath = vstrFolderPath
        End Set
    End Property

    ''' <summary>
    ''' データベース名プロパティ(Get/Set)
    ''' </summary>
    ''' <value>データベース名(String)</value>
    ''' <returns>データベース名(String)</returns>
    ''' <remarks>データベース名を格納する</remarks>
    Public Property DBName() As String
        '---------------------------------------------------------------------------
        '   機能：データベース名を設定する
        '   引数：vstrDBName    : データベース名(in)
        ' 　戻値：なし
        '   機能：データベース名を取得する
        '   引数：なし
        ' 　戻値：データベース名
        '---------------------------------------------------------------------------
        Get
            DBName = MstrDBName
        End Get
        Set(ByVal vstrDBName As String)
            MstrDBName = vstrDBName
        End Set
    End Property

    ''' <summary>
    ''' バージョンプロパティ(Get/Set)
    ''' </summary>
    ''' <value>バージョン(String)</value>
    ''' <returns>バージョン(String)</returns>
    ''' <remarks>バージョンを格納する</remarks>
    Public Property Version() As String
        '---------------------------------------------------------------------------
        '   機能：バージョンを設定する
        '   引数：vstrVersion    : バージョン(in)
        ' 　戻値：なし
        '   機能：バージョンを取得する
        '   引数：なし
        ' 　戻値：バージョン
        '---------------------------------------------------------------------------
        Get
            Version = MstrVersion
        End Get
        Set(ByVal vstrVersion As String)
            MstrVersion = vstrVersion
        End Set
    End Property

    ''' <summary>
    ''' アプリ名称プロパティ(Get/Set)
    ''' </summary>
    ''' <value>アプリ名称(String)</value>
    ''' <returns>アプリ名称(String)</returns>
    ''' <remarks>アプリ名称を格納する</remarks>
    Public Property AplName() As String
        '---------------------------------------------------------------------------
        '   機能：アプリ名称を設定する
        '   引数：vstrAplName    : アプリ名称(in)
        ' 　戻値：なし
        '   機能：アプリ名称を取得する
        '   引数：なし
        ' 　戻値：アプリ名称
        '---------------------------------------------------------------------------
        Get
            AplName = MstrAplName
        End Get
        Set(ByVal vstrAplName As String)
            MstrAplName = vstrAplName
        End Set
    End Property

    ''' <summary>
    ''' 実行名称プロパティ(Get/Set)
    ''' </summary>
    ''' <value>実行名称(String)</value>
    ''' <returns>実行名称(String)</returns>
    ''' <remarks>実行名称を格納する</remarks>
    Public Property ExeName() As String
        '---------------------------------------------------------------------------
        '   機能：実行名称を設定する
        '   引数：vstrExeName    : 実行名称(in)
        ' 　戻値：なし
        '   機能：実行名称を取得する
        '   引数：なし
        ' 　戻値：実行名称
        '---------------------------------------------------------------------------
        Get
            ExeName = MstrExeName
        End Get
        Set(ByVal vstrExeName As String)
            MstrExeName = vstrExeName
        End Set
    End Property

    ''' <summary>
    ''' AMSデータベースクラスプロパティ(Get/Set)
    ''' </summary>
    ''' <value>AMSデータベースクラス(BriraRenDiv)</value>
    ''' <returns>AMSデータベースクラス(BriraRenDiv)</returns>
    ''' <remarks>AMSデータベースクラスの情報を格納する</remarks>
    Public Property BriraRenInf() As BriraRenDiv.BriraRenDiv
        '---------------------------------------------------------------------------
        '   機能：AMSデータベースクラスの情報を設定する
        '   引数：vclsBriraRen  : クラス(in)
        ' 　戻値：なし
        '   機能：AMSデータベースクラスの情報を取得する
        '   引数：なし
        ' 　戻値：クラス
        '---------------------------------------------------------------------------
        Get
            BriraRenInf = MclsBriraRen
        End Get
        Set(ByVal value As BriraRenDiv.BriraRenDiv)

        End Set
    End Property

    ''' <summary>
    ''' 排他ロックプロパティ(Get/Set)
    ''' </summary>
    ''' <value>排他ロック(Boolean)</value>
    ''' <returns>排他ロック(Boolean)</returns>
    ''' <remarks>排他ロック否を格納する</remarks>
    Public Property ExclusionDisable() As Boolean
        '---------------------------------------------------------------------------
        '   機能：排他ロックスフラグを設定する
        '   引数：vblnExclusion    : 排他ロックスフラグ(in)
        ' 　戻値：なし
        '   機能：排他ロックスフラグを取得する
        '   引数：なし
        ' 　戻値：排他ロックスフラグ
        '---------------------------------------------------------------------------
        Get
            ExclusionDisable = MblnExclusion
        End Get
        Set(ByVal vblnExclusion As Boolean)
            MblnExclusion = vblnExclusion
        End Set
    End Property
#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal clsObject As AMSDatabase)
        MstrFolderPath = clsObject.FolderPath
        MstrDBName = clsObject.DBName
        MstrVersion = clsObject.Version
        MstrAplName = clsObject.AplName
        MstrExeName = clsObject.ExeName
        ' Trim throws if the source FolderPath is Nothing. This instance keeps its own new
        ' BriraRenDiv; only settings are copied, and the source's BriraRenDiv is not shared.
        MclsBriraRen.BriraRenPath = MstrFolderPath.Trim
        ' MblnExclusion is copied from clsObject, so this passes the source's setting.
        MblnExclusion = clsObject.ExclusionDisable
        MclsBriraRen.ExclusionDisable = MblnExclusion
    End Sub
#End Region

#Region "デストラクタ"

    ''' <summary>
    ''' デストラクタ
    ''' </summary>
    ''' <remarks>この関数はオブジェクトの終了時に呼ばれます</remarks>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' After Dispose these fields are Nothing, so a second Dispose, or any later call that uses
        ' MclsBriraRen or MclsLog, throws NullReferenceException.
        MclsBriraRen.Dispose()
        MclsBriraRen = Nothing
        MclsLog = Nothing
        MstcFeild = Nothing
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "フィールド情報取得"

    ''' <summary>
    ''' フィールド情報を設定します。
    ''' </summary>
    ''' <param name="PstrName">フィールド名称</param>
    ''' <param name="PlngSize">データサイズ</param>
    ''' <param name="PeKey">キー属性</param>
    ''' <returns>対象のインデックスのフィールド情報を返す</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnSetFieldInfo(ByVal PstrName As String, ByVal PlngSize As Long, ByVal PeKey As BriraRen.BriraRen.PRIMARY_KEY) As DataFieldInfo
        ' Only name, size and key are set; the other DataFieldInfo members keep their defaults.
        GfnSetFieldInfo = New DataFieldInfo
        Try

            '---- フィールド情報を設定する
            GfnSetFieldInfo.strFiledName = PstrName             ' フィールド名
            GfnSetFieldInfo.lngSize = PlngSize                  ' フィールドサイズ
            GfnSetFieldInfo.enuPrimaryKey = PeKey               ' キー

            Exit Function

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "バイト配列処理"
    ''' <summary>
    ''' バイト配列から文字列を取得します
    ''' </summary>
    ''' <param name="myByte">バイト配列</param>
    ''' <param name="bSt">取得開始位置</param>
    ''' <param name="bLen">取得の長さ</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function MidB2S(ByRef myByte() As Byte, ByVal bSt As Long, ByVal bLen As Long) As String
        ' bSt is 1-based and bLen counts bytes. Example: bSt 3 and bLen 4 decode the bytes at
        ' indexes 2 to 5 as code page 932. A range that starts or ends inside a two-byte character
        ' does not give back that character.
        Return System.Text.Encoding.GetEncoding(932).GetString(myByte, bSt - 1, bLen)
    End Function

    ''' <summary>
    ''' バイト配列から指定したバイト配列をを取得します
    ''' </summary>
    ''' <param name="myByte">バイト配列</param>
    ''' <param name="bSt">取得開始位置</param>
    ''' <param name="bLen">取得の長さ</param>
    ''' <returns>バイト配列</returns>
    ''' <remarks></remarks>
    Public Shared Function MidB2B(ByRef myByte() As Byte, ByVal bSt As Long, ByVal bLen As Long) As Byte()
        Dim bytData(bLen - 1) As Byte
        Dim bytData2(bLen - 1) As Byte
        Dim i As Integer, j As Integer

        j = 0
        ' bSt is 1-based. A bLen of 0 gives an empty array, and a range past the end of myByte
        ' throws IndexOutOfRangeException.
        For i = bSt - 1 To bSt - 1 + bLen - 1
            bytData(j) = myByte(i)
            j += 1
        Next
        bytData2 = bytData
        Return bytData2
    End Function

    ''' <summary>
    ''' 文字列からバイト配列に変換して取得します
    ''' </summary>
    ''' <param name="myString">文字列</param>
    ''' <returns>バイト配列</returns>
    ''' <remarks></remarks>
    Public Shared Function Str2Byte(ByRef myString) As Byte()
        ' In code page 932, half-width characters take one byte and full-width characters take
        ' two.
        Return System.Text.Encoding.GetEncoding(932).GetBytes(myString)
    End Function

#End Region


    Public Shared Function GfnPaddingInBytes(ByVal VstrBuff As String, VlngBLen As Long) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)

        GfnPaddingInBytes = ""

        ' Code page 932 stores full-width characters in two bytes, so the pad width is reduced by
        ' the number of extra bytes to make the result VlngBLen bytes long. Example: "AあB" is 3
        ' characters and 4 bytes; with VlngBLen 10 it pads to 9 characters (6 spaces), which is 10
        ' bytes. A string already at or over that byte length comes back unchanged, not cut, and a
        ' negative pad width throws ArgumentOutOfRangeException.
        GfnPaddingInBytes = VstrBuff.PadRight(VlngBLen - (enc.GetByteCount(VstrBuff) - VstrBuff.Length))

        ' 半角の空白で指定されたサイズをpaddingできる
        enc = Nothing
    End Function

#Region "データ削除"

#End Region

#Region "データ検索"
    Public Function GfnDataSelect(ByVal VstrTblName As String, ByVal VintIndexNo As UInt16, ByVal VstcIndexSelectInfo As SelectInfo(), ByVal VenmCompPara As COMPPARE, ByVal VenmReadMode As READMODE, ByRef RstrReadData As String) As Integer

        '==========================================================================
        '   機能　　：テーブルから指定のデータを検索する
        '   引数　　：VstrTblName       : テーブル名称(in)
        '         　：VintIndexNo       : インデックス番号(in)
        '         　：VstcIndexSelectinf: 索引情報(in)
        '         　：VenmCompPara      : 比較条件(in)
        '         　：VenmReadMode      : 読み込み条件(in)
        '         　：RstrReadData      : 検索データ(out)
        '   戻り値　：0 = 正常終了 1 = 異常終了 3 = テーブルが存在しない 11 = 未オープン
        '   備考　　：なし
        '==========================================================================
        GfnDataSelect = 0

        ' Cleared so the caller's earlier contents are not passed into DataSelect.
        RstrReadData = ""

        Try

            If MclsBriraRen.DataSelect(VstrTblName, VintIndexNo, VstcIndexSelectInfo, RstrReadData, VenmCompPara, VenmReadMode) = False Then
                GfnDataSelect = MclsBriraRen.ErrCode
                Select Case GfnDataSelect
                    ' These status codes are returned to the caller without a log entry; every
                    ' other failure code is returned and also logged.
                    Case ERR_STATUS.ERR_TABLE_NOT_EXIST, ERR_STATUS.ERR_DATA_NOT_FOUND, ERR_STATUS.ERR_DATA_NOT_FOUND, ERR_STATUS.ERR_FIELD_NOT_PRIMARY, ERR_STATUS.ERR_DATA_UPDATE
                    Case Else
                        GsErrLog(0, MclsBriraRen.ErrMessage)
                End Select
            End If

        Catch ex As Exception
            ' Exceptions reach the caller from here; the Byte() overload returns 1 instead.
            Throw ex
        End Try

    End Function


    Public Function GfnDataSelect(ByVal VstrTblName As String, ByVal VintIndexNo As UInt16, ByVal VstcIndexSelectInfo As SelectInfo(), ByVal VenmCompPara As COMPPARE, ByVal VenmReadMode As READMODE, ByRef RbytReadData() As Byte) As Integer

        '==========================================================================
        '   機能　　：収容ベース情報管理テーブルから収容ベース情報を検索する
        '   引数　　：VstrTblName       : テーブル名称(in)
        '         　：VintIndexNo       : インデックス番号(in)
        '         　：VstcIndexSelectinf: 索引情報(in)
        '         　：VenmCompPara      : 比較条件(in)
        '         　：VenmReadMode      : 読み込み条件(in)
        '         　：RbytReadData      : 検索データ(out)
        '   戻り値　：0 = 正常終了 1 = 異常終了 3 = テーブルが存在しない 11 = 未オープン
        '   備考　　：なし
        '==========================================================================
        GfnDataSelect = 0

        ' ReDim with upper bound 0 leaves a one-element array holding a zero byte, not an empty
        ' array, before the select runs.
        ReDim RbytReadData(0)

        Try

            If MclsBriraRen.DataSelect(VstrTblName, VintIndexNo, VstcIndexSelectInfo, RbytReadData, VenmCompPara, VenmReadMode) = False Then
                GfnDataSelect = MclsBriraRen.ErrCode
                Select Case GfnDataSelect
                    Case ERR_STATUS.ERR_TABLE_NOT_EXIST, ERR_STATUS.ERR_DATA_NOT_FOUND, ERR_STATUS.ERR_DATA_NOT_FOUND, ERR_STATUS.ERR_FIELD_NOT_PRIMARY, ERR_STATUS.ERR_DATA_UPDATE
                    Case Else
                        GsErrLog(0, MclsBriraRen.ErrMessage)
                End Select
            End If

        Catch ex As Exception
            ' Unlike the String overload, which rethrows, this overload turns an exception into
            ' return code 1 and logs it.
            GfnDataSelect = 1
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
        End Try

    End Function


#End Region

#Region "Amsデータベースオープン"

    ''' <summary>
    ''' Amsデータベースが存在するかをチェックします。
    ''' </summary>
    ''' <param name="VstrAplName">アプリ名称(in)</param>
    ''' <returns>検査結果(True = 正常, False = 異常)</returns>
    ''' <remarks></remarks>
    Public Function GfnCheckDBInfo(ByVal VstrAplName As String, ByRef RintErrCode As Integer) As Boolean

        GfnCheckDBInfo = False                                      '   復帰値="False(ステータス異常)"
        ' Preset to 1 so that an exception before DBInfoGet returns still reports an error.
        RintErrCode = 1

        Try
            '---- Amsデータベースクラスのプロパティを設定する
            MclsBriraRen.BriraRenPath = MstrFolderPath.Trim

            GfnCheckDBInfo = MclsBriraRen.DBInfoGet(MstrDBName, MstrVersion, MstrAplName)

            RintErrCode = MclsBriraRen.ErrCode

            ' A database whose stored app name differs from VstrAplName still returns True; only
            ' RintErrCode -1 marks the mismatch, so callers must check both. A blank VstrAplName
            ' skips this comparison.
            If True = GfnCheckDBInfo AndAlso "" <> VstrAplName.Trim AndAlso VstrAplName.Trim <> MstrAplName.Trim Then
                ' アプリケーションは存在するが、アプリケーションが不一致
                RintErrCode = -1
            End If
            Exit Function

        Catch ex As Exception
            '---- 例外エラー通知
            RintErrCode = 1
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
        End Try
    End Function


    ''' <summary>
    ''' Amsデータベースを生成する
    ''' </summary>
    ''' <param name="VstrAplName">アプリ名称</param>
    ''' <returns>処理結果(True = 正常, False = 異常)</returns>
    ''' <remarks></remarks>
    Public Function GfnDBCreate(ByVal VstrAplName As String) As Boolean

        GfnDBCreate = False

        Try

            '---- アプリケーション存在

            If "" <> VstrAplName.Trim.ToString Then

                '---- Amsデータベースクラスのプロパティを設定する
                MclsBriraRen.BriraRenPath = MstrFolderPath.Trim

                ' CreateDirectory also creates any missing parent folders.
                If IO.Directory.Exists(MclsBriraRen.BriraRenPath) = False Then

                    '---- Amsフォルダ生成

                    IO.Directory.CreateDirectory(MclsBriraRen.BriraRenPath)

                End If

                '---- Amsデータベースを生成する
                GfnDBCreate = MclsBriraRen.DBCreate(VstrAplName)
                If False = GfnDBCreate Then
                    ' システムエラーログ記録
                    GsErrLog(0, MclsBriraRen.ErrMessage)
                End If
            Else
                ' A blank app name returns False before any path is set or any folder is created.
                GfnDBCreate = False
                GsErrLog(0, "アプリ名称がブランクです。")
            End If
            Exit Function

        Catch ex As Exception
            '---- 例外エラー通知
            GfnDBCreate = False
            ' A Nothing app name or folder path also ends here, returning False with a log entry.
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
            Exit Function

        End Try
    End Function

    Public Function GfnDataConvert() As Boolean

        GfnDataConvert = False

        Try
            '---- Amsデータベースファイル変換
            GfnDataConvert = MclsBriraRen.DataConvert()
            If False = GfnDataConvert Then
                ' システムエラーログ記録
                GsErrLog(0, MclsBriraRen.ErrMessage)
            End If
            Exit Function

        Catch ex As Exception
            '---- 例外エラー通知
            GfnDataConvert = False
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
            Exit Function

        End Try
    End Function

#End Region

#Region "テーブル生成"
    ''' <summary>
    ''' テーブル生成処理
    ''' </summary>
    ''' <param name="VstrTableName"></param>
    ''' <param name="VstcDataFieldInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GfnTableCreate(ByVal VstrTableName As String, ByVal VstcDataFieldInfo As DataFieldInfo()) As Boolean

        ' Starts as True, so only a failure other than ERR_STS_DNODV, or an exception, returns
        ' False.
        GfnTableCreate = True
        Try

            '---- テーブル生成
            If Not MclsBriraRen.TableCreate(VstrTableName, VstcDataFieldInfo) Then
                ' ERR_STS_DNODV counts as success and is not logged; any other failure returns
                ' False and is logged.
                If ERR_STATUS.ERR_TABLE_EXIST = MclsBriraRen.ErrCode Then
                Else
                    GfnTableCreate = False
                    ' システムエラーログ記録
                    GsErrLog(0, MclsBriraRen.ErrMessage)
                End If
            End If

        Catch ex As Exception
            ' 例外エラー通知
            GfnTableCreate = False
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
        End Try

    End Function
#End Region

#Region "データ書込"
    ''' <summary>
    ''' データを書込する
    ''' </summary>
    ''' <param name="VstrTblName">テーブル名称(in)</param>
    ''' <param name="RobjDataWrite">書込データ(in, out)</param>
    ''' <returns>処理結果(0 = 正常終了 1 = 異常終了)</returns>
    ''' <remarks></remarks>
    Public Function GfnDataWrite(ByVal VstrTblName As String, ByRef RobjDataWrite As Object, Optional ByVal VblnUpdateMode As Boolean = True) As Integer

        ' Returns 0 on success, MclsBriraRen.ErrCode on a failed write, and 1 on an exception. Unlike
        ' a select, every failed write is logged.
        GfnDataWrite = 0

        Try

            ' データ書込
            If MclsBriraRen.DataWrite(VstrTblName, RobjDataWrite, VblnUpdateMode, "") = False Then
                ' 更新失敗
                GfnDataWrite = MclsBriraRen.ErrCode
                GsErrLog(0, MclsBriraRen.ErrMessage)
            End If
        Catch ex As Exception
            GfnDataWrite = 1
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
        End Try
    End Function
#End Region

#Region "インデックス作成"
    Public Function GfnTableAddIndex(ByVal VstrTblName As String, ByVal VushIndexNo As UShort, ByVal VstcIndexFieldInfo() As FieldInfo) As Integer
        '==========================================================================
        '   機能：テーブルにインデックスを追加する
        '   引数：VstrTblName       : テーブル名称(in)
        '         VushIndexNo       : インデックス番号(in)
        '         VstcIndexFieldInfo: インデックスフィールド情報(in)
        '   戻り：0 = 正常(既に定義済みを含む), 1 = 異常終了, その他 = エラーコード
        '==========================================================================
        GfnTableAddIndex = 0
    
        ' ERR_STS_DXDEF returns 0 without calling RemakeExIndex, so an index that already exists
        ' is not rebuilt here. Unlike the other methods, this one trims the table name.
        Try
    
            '---- 指定テーブルの指定インデックス番号にインデックスを追加する
            If MclsBriraRen.TableAddIndex(Trim(VstrTblName), VushIndexNo, VstcIndexFieldInfo) = False Then
    
                '---- インデックス追加失敗
                  
                If MclsBriraRen.ErrCode = ERR_STATUS.ERR_INDEX_EXIST Then
                    '----- 既に定義済み
                Else
                    GfnTableAddIndex = MclsBriraRen.ErrCode
    
                    ' システムエラーログ記録
                    GsErrLog(0, MclsBriraRen.ErrMessage)
                End If
            Else
                '追加している場合、インデックス情報・ヘッダ情報の更新を行う
                If MclsBriraRen.RemakeExIndex(Trim(VstrTblName), VushIndexNo, False) = False Then
                    GfnTableAddIndex = MclsBriraRen.ErrCode
                    ' システムエラーログ記録
                    GsErrLog(0, MclsBriraRen.ErrMessage)
                End If
            End If
    
        Catch ex As Exception
            ' システムエラーログ記録
            GfnTableAddIndex = 1
            GsErrLog(1, ex.Message & " [" & GetCurrentMethod.Name & "]")
        End Try
    End Function
#End Region

#Region "ログ記録"
    ''' <summary>
    ''' システムエラーログ記録
    ''' </summary>
    ''' <param name="VintKubun">区分( 0 = AMSDBエラー情報, 1 = 例外エラー情報)</param>
    ''' <param name="VstrLogBuff">ログ情報</param>
    ''' <remarks></remarks>
    Public Sub GsErrLog(ByVal VintKubun As Integer, ByVal VstrLogBuff As String)

        Try
            Dim strMessage As String

            '---- 初期設定

            If VintKubun = 0 Then
                ' Only VintKubun 0 gets the BriraRen prefix; any other value is logged as exception
                ' information.
                strMessage = "AmsDBエラー情報："
            Else
                strMessage = "例外エラー情報："
            End If

            strMessage = strMessage & VstrLogBuff

            MclsLog.GsbErr(strMessage)

            Exit Sub

        Catch ex As Exception
            ' If GsbErr threw, this second call can throw as well, and that exception leaves
            ' GsErrLog.
            MclsLog.GsbErr("例外エラー情報：" & ex.Message)
            Exit Sub

        End Try
    End Sub
#End Region

End Class
