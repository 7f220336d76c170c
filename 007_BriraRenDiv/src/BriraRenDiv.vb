''' <summary>
''' Splits one logical table of the BriraRen store into sub-tables named
''' "&lt;table&gt;+&lt;value&gt;", where the value is cut from a chosen column of each written
''' record. On the write side, DataWrite works out the sub-table name from the record. The first
''' time a sub-table is needed, it creates it with the parent's field layout and numbered indexes,
''' then hands the write to the base class. On the read side, DataSelect opens one BriraRen reader
''' per sub-table and keeps each one's current record as a sort key, then merges those keys so
''' records come back in index order across all sub-tables; DataDelete and DataSelectCount use the
''' same sub-table state. Table-level maintenance such as delete, index add, remove, rebuild and
''' sort, and garbage collection runs on the parent and on every name that starts with the parent
''' name plus "+". Each public call begins with MsbInit, which clears read and write caches
''' according to the caller's name, and ends by copying the base error status into ErrCode and
''' ErrMessage.
''' </summary>
Public Class BriraRenDiv
    Inherits BriraRen.BriraRen

    '===================================================================
    ' 定数宣言
    '===================================================================
    ' データベースバージョン
    Private Const DBVERSION As String = "V01.00.00"             'フォーマット内容変更の場合にはこれを上げる
    ' バージョン定数（データベースのバージョン変更イベントの場合にはこれを下記を参考に追加する）
    Private Const DBVERSION_010000 As String = "V01.00.00"

    Private Const ASMDBVERSION As String = "V01.00.00"            'アセンブリバージョン
    Private Const ASMDBVERSION_040200 As String = "V04.02.00"     'アセンブリバージョン定数（アセンブリバージョン変更イベントの場合にはこれを上げる。基本的にはDBVERSIONと一致させる）

    ' データベース名
    Private Const DBNAME As String = "BriraRenDiv"

    'データベース情報ファイル用ロック群
    Private Const DB_INFO_LOCK As Integer = 1

    'テーブル情報の各項目の位置場所（10byte）
    Private Const TABLE_INFO_WRITE As Integer = 1
    Private Const TABLE_INFO_READ As Integer = 2
    Private Const TABLE_INFO_UPDATE As Integer = 8
    Private Const TABLE_INFO_GARBAGE As Integer = 9
    Private Const TABLE_INFO_IDX_SORT As Integer = 10

    'テーブル情報の各項目のサイズ
    Private Const TABLE_INFO_LOCK_SIZE As Integer = 2
    Private Const TABLE_INFO_DATA_SIZE As Integer = 7
    Private Const TABLE_INFO_IDX_SIZE As Integer = 1

    Private Const TABLE_INFO_CLEAR As String = "          "
    Private Const TABLE_INFO_DEFAULT As String = "0000000000"
    Private Const TABLE_INFO_SORT As String = "0000000001"

    ' テーブル名称ファイル名
    Private Const TBLNM As String = "TBLNM.adtl"
    Private Const TBLNM_TMP As String = "TBLNM.adtlt"

    ' テーブル構造ファイル拡張子
    Private Const TBLITEM_EXT As String = ".adti"
    ' テーブルデータファイル拡張子
    Private Const TBLDATA_EXT As String = ".adtd"
    ' テーブルデータ作業用
    Private Const TBLDATA_TMP As String = "TBLDATA.adtdt"

    ' インデックス構造ファイル拡張子
    Private Const IDXITEM_EXT As String = ".adii"
    ' インデックスデータファイル拡張子
    Private Const IDXDATA_EXT As String = ".adid"
    ' インデックスデータファイル作業用
    Private Const IDXDATA_TMP As String = "IDXDATA.adidt"

    '--- 各項目のサイズ
    ' テーブル名はAmsDb + "+" + F_Yearで構成
    ' テーブル名
    Private Const SIZE_TABLENAME As Integer = 50

    ' データ名
    Private Const SIZE_DATANAME As Integer = 50

    ' インデックス名
    Private Const SIZE_INDEXNAME As Integer = 50

    ' テーブルフラグ
    Private Const SIZE_TABLEFLAG As Integer = 10

    ' 項目名称
    Private Const SIZE_FIELDNAME As Integer = 50

    ' 項目バイト
    Private Const SIZE_FIELDBYTE As Integer = 10

    ' 主キー
    Private Const SIZE_PRIMARYKEY As Integer = 1

    ' データオフセット
    Private Const SIZE_DATAOFFSET As Integer = 10

    ' データサイズ
    Private Const SIZE_DATASIZE As Integer = 10

    ' データ値(データ記録開始前データやデータ数などで使用)
    Private Const DATAVALUE_DEFAULT As String = "0000000000"
    Private Const SIZE_DATAVALUE As Integer = 10

    ''' <summary>
    ''' Separates the parent table name from the division value, as in "Sales+2010". TableNameGet
    ''' hides any name that contains it. The maintenance calls match "&lt;name&gt;+" as a prefix, so
    ''' another table such as "SalesX+1" is not touched by work on "Sales".
    ''' </summary>
    Private Const DIV_SYMBOL As String = "+"


    '======================================================================
    ' 変数関連
    '======================================================================
    ' 型変換時のエンコーディング
    Private DEF_Encoding As System.Text.Encoding

    '-------------------------------------------------------------------------------
    '   メンバー変数の定義
    '-------------------------------------------------------------------------------
    ' エラーフラグ
    Private MstrErrCode As BriraRen.BriraRen.ERR_STATUS

    ' エラーメッセージ
    Private MstrErrMessage As String
    ' 例外エラー
    Private MstrExErr As Exception

    ' 処理テーブル長名
    Private MstrReadTableName As String
    ' 処理テーブル長インデックス位置
    Private MshtDataPosIdxNo As Short = -1
    ' 処理分割テーブルフラグ True:分割 False:非分割
    Private MstrReadTableDivFlag As Boolean = False

    ' DataSelect,DataSelectCount用テーブル情報
    Private Structure SelectTblInf
        ''' <summary>
        ''' Per-sub-table merge state: its name, the last record read, the sort key built from that
        ''' record, and the BriraRen object that holds its read position.
        ''' </summary>
        Dim strTableName As String      ' テーブル名
        ''' <summary>
        ''' Before each read this becomes a one-byte array, so the child DataSelect sees a Byte()
        ''' destination; the child then fills it. When this sub-table's key wins the merge, these
        ''' bytes are converted into the caller's output.
        ''' </summary>
        Dim bytReadData As Byte()       ' ReadDataオブジェクト
        ''' <summary>
        ''' Holds the index-field slices of the current record, followed by this entry's array
        ''' position as three digits. It is cleared before every read of this sub-table.
        ''' </summary>
        Dim strSortKey As Text.StringBuilder ' ソートキー保持用変数
        ''' <summary>
        ''' One reader per sub-table keeps an independent read position, so one sub-table can be
        ''' advanced while the others stay put. MsbInit disposes these readers when the read state
        ''' is reset.
        ''' </summary>
        Dim clsBriraRen As BriraRen.BriraRen     ' 処理テーブル用AmsDbオブジェクト
    End Structure

    ' DataSelect,DataSelectCount用ソートインデックス構造体
    Private Structure SortIndexInf
        ''' <summary>
        ''' Name of one field from the caller's SelectInfo, in the order the caller gave.
        ''' </summary>
        Dim strFiledName As String      ' 項目名称
        ''' <summary>
        ''' A 1-based start position inside the decoded record, found by adding up the sizes of all
        ''' earlier fields in the parent table's layout.
        ''' </summary>
        Dim lngStartPos As Long         ' 開始位置
        ''' <summary>
        ''' The field's size from the table layout. Together with lngStartPos it gives the slice
        ''' that is appended to the sort key.
        ''' </summary>
        Dim lngSize As Long             ' サイズ
    End Structure

    ''' <summary>
    ''' Set to -1 when every sub-table must be read again: after a reset, on the first split read,
    ''' and on READ_FIRST or READ_LAST. Otherwise it is the array index of the sub-table whose
    ''' record was returned last. Only that reader moves on the next call, and DataDelete deletes
    ''' through it.
    ''' </summary>
    Private MlngSelectTblPos As Long = -1 ' 選択中のテーブルポジション(分割非対応時は-1)

    ''' <summary>
    ''' MsbInit leaves this as one empty element. DataSelect resizes it to one entry per sub-table,
    ''' in sorted name order, and the three-digit suffix in each sort key refers to that order.
    ''' </summary>
    Private MstcSelectTblInf() As SelectTblInf  ' DataSelect,DataSelectCount用テーブル情報

    ''' <summary>
    ''' One entry per field of the caller's SelectInfo, built once when the table or index number
    ''' changes.
    ''' </summary>
    Private MstcSortIndexInf() As SortIndexInf      ' DataSelect,DataSelectCount用ソートインデックス構造体

    ''' <summary>
    ''' Pending sort keys, at most one per sub-table, for sub-tables that currently hold an
    ''' unreturned record. The returned key is removed; the rest stay here for the next merge step.
    ''' </summary>
    Private MarlReadData As New ArrayList           ' DataSelect用READMODE:FIRST,NEXT,LAST,PREVIOUS以外の時に使用する

    ' 処理書目テーブル名
    Private MstrWriteTableName As String

    ' 処理分割書目テーブル名
    Private MstrWriteDivTableName As String

    ' 処理分割項目名称
    Private MstrDivColumnName As String

    ' 処理分割項目開始位置
    Private MlngDivColumnStart As Long
    ' 処理分割項目サイズ
    Private MlngDivColumnSize As Long

    ' DataWrite用テーブルフィールド情報
    Private MstcWriteFieldInfo() As BriraRen.BriraRen.DataFieldInfo
    ' DataWrite用テーブルフィールドの分割用インデックス情報
    Private MstrExIdxFieldInfo As List(Of BriraRen.BriraRen.FieldInfo()) = New List(Of BriraRen.BriraRen.FieldInfo())


#Region "内部関数"

    ' -------------------------------------------------------------------------------
    '   機能： 初期処理
    '   引数： String  関数名
    '         
    '   戻値： なし
    ' -------------------------------------------------------------------------------
    Private Sub MsbInit(ByVal VstrFuncName As String)
        ' Clears the error status, then clears cached state by caller name. Read and merge state
        ' survives only for DataSelect, DataDelete and DataSelectCount, so successive reads can
        ' continue and a delete can reach the sub-table just read. The write-layout cache survives
        ' only for DataWrite. Any other name, including "Dispose" and "DataSelect-Clear", clears
        ' both.
        Dim lngCounter As Integer

        Try

            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR
            MstrErrMessage = ""

            ' DataSelect,DataDelete,DataSelectCount以外の場合に処理する
            If Not VstrFuncName = "DataSelect" And Not VstrFuncName = "DataDelete" And Not VstrFuncName = "DataSelectCount" Then

                MstrReadTableName = ""
                MshtDataPosIdxNo = -1
                MstrReadTableDivFlag = False
                MlngSelectTblPos = -1

                ' Each sub-table reader is its own BriraRen instance, so it is disposed before the
                ' array is dropped.
                If Not IsNothing(MstcSelectTblInf) Then
                    For lngCounter = 0 To MstcSelectTblInf.Count - 1
                        If Not IsNothing(MstcSelectTblInf(lngCounter).clsBriraRen) Then
                            MstcSelectTblInf(lngCounter).clsBriraRen.Dispose()
                            MstcSelectTblInf(lngCounter).clsBriraRen = Nothing
                        End If
                    Next
                End If

                MstcSelectTblInf = Nothing
                ' Leaves a one-element array with no reader. The split read path sizes it properly
                ' before use.
                ReDim MstcSelectTblInf(0)

                MstcSortIndexInf = Nothing
                ReDim MstcSortIndexInf(0)

                ' Dropping the pending keys together with the readers keeps MarlReadData from
                ' pointing at array positions that no longer exist.
                MarlReadData.Clear()

            End If

            ' DataWrite以外の場合に処理する
            If Not VstrFuncName = "DataWrite" Then
                ' Any call other than DataWrite clears this cache, so the next DataWrite reloads
                ' field and index layout. Because the last sub-table name is also emptied, that
                ' DataWrite checks again whether the sub-table exists.
                MstrWriteTableName = ""
                MstrWriteDivTableName = ""
                MstrDivColumnName = ""
                MlngDivColumnStart = 0
                MlngDivColumnSize = 0

                MstcWriteFieldInfo = Nothing
                MstrExIdxFieldInfo.Clear()

            End If

        Catch ex As Exception
            ' Leaves MstrErrMessage empty, so ErrMessage builds its text from the stored
            ' exception.
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try

    End Sub

    ' -------------------------------------------------------------------------------
    '   機能： 継承元(BriraRen)処理結果プロパティセット用関数
    '   引数： なし
    '   戻値： なし
    ' -------------------------------------------------------------------------------
    Private Sub MsbSetPropertyBriraRen()

        Try

            ' Copies the base status after a delegated call. The base message is taken only for
            ' ERR_SYSTEM, because ErrMessage supplies fixed text for every other code.
            MstrErrCode = MyBase.ErrCode
            If MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM Then
                MstrErrMessage = MyBase.ErrMessage
            End If

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '   機能： テーブル名称管理ファイルのチェック
    '   引数： VstrTableName    : テーブル名称
    '   戻値： Boolean True(テーブルあり)/False(テーブルなし)
    '-------------------------------------------------------------------------------
    Private Function MfnCheckTBLNM(ByVal VstrTableName As String) As Boolean

        ' Returns True only when a listed table name exactly equals VstrTableName. If the name
        ' lookup fails or reports an error, the result is False and MstrErrCode is left unchanged,
        ' so "not listed" and "lookup failed" look the same to the caller.
        Dim blnRet As Boolean
        Dim blnReady As Boolean = False

        Try
            Do
                Dim strTblnm() As String = Nothing
                Dim lngCounter As Integer

                blnRet = MyBase.TableNameGet(strTblnm)
                If blnRet = False Then
                    Exit Do
                End If
                If Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                    Exit Do
                End If

                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).Equals(VstrTableName) = True Then
                        blnReady = True
                        Exit Do
                    End If
                Next

                ' Reached only after the loop finds no match.
                blnReady = False
                Exit Do
            Loop

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex

        Finally

        End Try

        Return blnReady

    End Function

    '-------------------------------------------------------------------------------
    '   機能： byte配列をRobjDstDataに格納するための関数
    '   引数： Byte()           : byte配列データ
    '         Object          : RobjDstData(格納先)
    '   戻値： True : 成功/False : 失敗
    '-------------------------------------------------------------------------------
    Private Function MfnConvByteToObj(ByRef RbytSrcData As Byte(), ByRef RobjDstData As Object) As Boolean
        ' Chooses the conversion by the type the destination already holds. A String destination
        ' gets the bytes decoded with DEF_Encoding, with trailing NUL characters trimmed; for
        ' example, bytes for "AB" followed by two zeros give "AB". A Byte() destination has
        ' TypeCode Object, so its first element's type is checked, and it receives the same array.
        ' Any other type becomes Nothing but still returns True. A Nothing or empty-array
        ' destination throws and is reported as ERR_SYSTEM with False.
        Dim blnRet As Boolean = False
        Dim objTypeCode As System.TypeCode

        Try
            objTypeCode = System.Type.GetTypeCode(RobjDstData.GetType)

            If objTypeCode = System.TypeCode.Object Then
                objTypeCode = System.Type.GetTypeCode(RobjDstData(0).GetType)
            End If

            Select Case objTypeCode
                Case System.TypeCode.String
                    ' Fixed-width records are padded with zero bytes, which decode to NUL
                    ' characters; trimming them leaves only the field text.
                    RobjDstData = DEF_Encoding.GetString(RbytSrcData).TrimEnd(Chr(0))
                Case System.TypeCode.Byte
                    RobjDstData = RbytSrcData


                Case Else
                    RobjDstData = Nothing
            End Select

            blnRet = True

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try

        Return blnRet

    End Function


    '-------------------------------------------------------------------------------
    '   機能： RobjSrcDataをString変換時に格納する関数
    '   引数： Object          : RobjSrcData(変換元格納先)
    '	    String          : RstrDstData(格納先)
    '   戻値： True : 成功/False : 失敗
    '-------------------------------------------------------------------------------
    Private Function MfnConvObjToString(ByRef RobjSrcData As Object, ByRef RstrDstData As String) As Boolean
        ' Uses the same type check as MfnConvByteToObj. A String is passed through as it is. A
        ' Byte() array is decoded with DEF_Encoding and its trailing NUL characters are trimmed.
        ' Any other type gives Nothing and returns False, which is how DataWrite rejects records
        ' it cannot slice.
        Dim blnRet As Boolean = False
        Dim objTypeCode As System.TypeCode

        Try

            objTypeCode = System.Type.GetTypeCode(RobjSrcData.GetType)

            If objTypeCode = System.TypeCode.Object Then
                objTypeCode = System.Type.GetTypeCode(RobjSrcData(0).GetType)
            End If

            Select Case objTypeCode
                Case System.TypeCode.String
                    RstrDstData = CStr(RobjSrcData)
                    blnRet = True

                Case System.TypeCode.Byte
                    RstrDstData = DEF_Encoding.GetString(DirectCast(RobjSrcData, Byte())).TrimEnd(Chr(0))
                    blnRet = True

                Case Else
                    RstrDstData = Nothing
            End Select

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try

        Return blnRet

    End Function

#End Region

#Region "インスタンス関数"

    '-------------------------------------------------------------------------------
    '	機能： コンストラクタ 
    '	引数： 無し
    '	   
    '	戻値： 無し   
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.BriraRenPath = "1"
        Me.BriraRenPath = "2"
        ' Every record decoded in this class goes through this encoding, so the sort-key slices
        ' and the division value cut from a record depend on it.
        DEF_Encoding = System.Text.Encoding.GetEncoding("shift_jis")
    End Sub


    '-------------------------------------------------------------------------------
    '	機能： デストラクタ
    '	引数： 無し
    '	           
    '	戻値： 無し   
    '-------------------------------------------------------------------------------
    Public Sub Dispose()
        ' The name "Dispose" clears both caches and disposes every sub-table reader before the
        ' base instance is released.
        MsbInit("Dispose")
        MyBase.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "クラスプロパティ"

    '-------------------------------------------------------------------------------
    '   Name : ErrCode
    '   Desc : エラーコードをセット
    '   Attr : Read Only
    '   Type : ERR_STATUS
    '-------------------------------------------------------------------------------
    Public ReadOnly Property ErrCode() As BriraRen.BriraRen.ERR_STATUS
        Get
            ' Holds the status of the most recent public call. Each call resets it through MsbInit
            ' before doing any work.
            Return MstrErrCode
        End Get
    End Property

    '-------------------------------------------------------------------------------
    '   Name : ErrMessage
    '   Desc : エラーメッセージをセット
    '   Attr : Read Only
    '   Type : String
    '-------------------------------------------------------------------------------
    Public ReadOnly Property ErrMessage() As String
        Get
            ' Only ERR_SYSTEM can carry stored text. Every other code maps to a fixed message,
            ' whatever message the base class produced.
            Select Case MstrErrCode
                Case BriraRen.BriraRen.ERR_STATUS.NO_ERR
                    ErrMessage = ""                                     ' 正常

                Case BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
                    If MstrErrMessage = "" Then
                        ' Used when no message was stored; the text then comes from the exception
                        ' kept in MstrExErr.
                        ErrMessage = "BriraRenDivシステムで異常が発生しました。(" & MstrExErr.Message & ")"       ' わからないシステムエラー発生
                    Else
                        ErrMessage = MstrErrMessage
                    End If

                Case BriraRen.BriraRen.ERR_STATUS.ERR_PARA_COMPPARE
                    ErrMessage = "比較タイプが異常です。"               ' 比較タイプが異常

                Case BriraRen.BriraRen.ERR_STATUS.ERR_PARA_READMODE
                    ErrMessage = "読み出しモードが異常です。"           ' 読み出しモードが異常

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DIR_PATH
                    ErrMessage = "AmsDBフォルダが未設定か、フォルダがありません。"    ' AMSデータベースの場所が異常

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_NOT_EXIST
                    ErrMessage = "AmsDBがありません。"          ' AMSデータベースは作成されていません

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_EXIST
                    ErrMessage = "すでにAmsDBは作成されています。"  ' すでにAmsDBは作成済みです。

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_TYPE
                    ErrMessage = "AmsDBのではありません。"  ' 異常なデータベース

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_VERSION
                    ErrMessage = "このAmsDBは扱えないバージョンです。"  ' 古いデータベース

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DB_CONVERT
                    ErrMessage = "このAmsDBはデータ変換が必要です。"    ' データ変換が必要

                Case BriraRen.BriraRen.ERR_STATUS.ERR_TABLENAME
                    ErrMessage = "テーブル名が異常です。"    ' 異常なテーブル名

                Case BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST
                    ErrMessage = "すでにこのテーブルは作成されています。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_NOT_EXIST
                    ErrMessage = "テーブルがありません。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_EXIST
                    ErrMessage = "すでにこのインデックスは作成されています。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_NOT_EXIST
                    ErrMessage = "このインデックスはありません。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_NOT_DELETE
                    ErrMessage = "このインデックスは削除できません。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND
                    ErrMessage = "データが見つかりません。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_FIELDINFO
                    ErrMessage = "フィールド情報が異常です。"     ' フィールド情報が異常

                Case BriraRen.BriraRen.ERR_STATUS.ERR_FIELD_NOT_PRIMARY
                    ErrMessage = "データフィールド情報に主キーがありません。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_SIZE
                    ErrMessage = "書き込みデータサイズが異常です。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_FOUND
                    ErrMessage = "すでに同じ主キーのデータが存在します。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_SAME
                    ErrMessage = "すでに同じ内容のデータが存在します。"

                Case BriraRen.BriraRen.ERR_STATUS.ERR_LOCK_DB
                    ErrMessage = "データベースがロック中です。"     ' データベースロック中

                Case BriraRen.BriraRen.ERR_STATUS.ERR_LOCK_TABLE
                    ErrMessage = "テーブルがロック中です。"         ' テーブルがロック中

                Case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_UPDATE
                    ErrMessage = "データが更新されました。再度読み直してください。"          ' データ更新された

                Case Else
                    ErrMessage = "想定外のエラーが発生しました。"   ' わからないシステムエラー発生
            End Select
        End Get
    End Property

    '-------------------------------------------------------------------------------
    '   Name : GetVersion
    '   Desc : バージョンの取得
    '   Attr : Read Only
    '   Type : String
    '-------------------------------------------------------------------------------
    Public ReadOnly Property GetVersion() As String
        Get
            ' Returns the database format version constant, not the assembly version constant.
            Return DBVERSION
        End Get
    End Property

#End Region


#Region "PublicFunction"
    '-------------------------------------------------------------------------------
    '   機能： データベースの情報の取得
    '   引数： String    ARG1 : データベース名 
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DBInfoGet(ByRef RstrDBName As String, ByRef RstrDBVersion As String, ByRef RstrAplName As String) As Boolean
        ' Pass-through pattern shared by the simple wrappers: reset state, call the base class on
        ' the name as given, then copy the base status. An exception becomes ERR_SYSTEM with
        ' False.
        Dim blnRet As Boolean = False

        Try
            MsbInit("DBInfoGet")
            blnRet = MyBase.DBInfoGet(RstrDBName, RstrDBVersion, RstrAplName)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースの作成
    '   引数： String    ARG1 : アプリケーション名
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DBCreate(ByVal VstrApliName As String) As Boolean
        ' Creates the database through the base class. Nothing here is split; sub-tables appear
        ' later, when DataWrite is given a division column.
        Dim blnRet As Boolean = False

        Try

            MsbInit("DBCreate")
            blnRet = MyBase.DBCreate(VstrApliName)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブル作成
    '   引数： String        : ARG1 : テーブル名
    '          DataFieldInfo : ARG2 : データフィールド情報
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableCreate(ByVal VstrTableName As String, ByVal VstcDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo) As Boolean
        ' Creates only the parent table. DataWrite later copies this field layout and the parent's
        ' numbered indexes into each sub-table it creates.
        Dim blnRet As Boolean = False

        Try
            MsbInit("TableCreate")

            blnRet = MyBase.TableCreate(VstrTableName, VstcDataFieldInfo)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブル削除
    '   引数： String    ARG1 : テーブル名
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableDelete(ByVal VstrTableName As String) As Boolean
        ' Deletes the parent and every sub-table. For example, "Sales" removes "Sales",
        ' "Sales+2010" and "Sales+2020", but not "SalesX". The loop stops at the first failure,
        ' leaving later matches in place. If nothing matches, nothing is deleted and the result of
        ' the name lookup is returned.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("TableDelete")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割している場合は全てのテーブルを削除する。
                For lngCounter = 0 To strTblnm.Count - 1
                    ' Requiring the "+" after the name stops a different table that merely shares
                    ' the prefix from matching.
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.TableDelete(strTblnm(lngCounter))
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブル名称を取得
    '   引数： String    ARG1 : テーブル名(返り値)
    '          : データベース内の全てのテーブルを取得します。
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableNameGet(ByRef RstrTableName() As String) As Boolean
        ' Returns only names without "+", so callers see the parent tables and never their
        ' sub-tables. For example, "A", "A+2010" and "B" give "A" and "B". RstrTableName stays
        ' Nothing when no name qualifies.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String
        Dim lngLayerCount As Integer

        RstrTableName = Nothing
        strTblnm = Nothing
        lngLayerCount = 0

        Try
            Dim lngCounter As Integer

            MsbInit("TableNameGet")
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割したテーブルは除き、元のテーブル名のみを返す。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).Contains(DIV_SYMBOL) = False Then
                        ' Grows the result by one slot for each kept name.
                        ReDim Preserve RstrTableName(lngLayerCount)
                        RstrTableName(lngLayerCount) = strTblnm(lngCounter)
                        lngLayerCount += 1
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルフィールド情報を取得する
    '   引数： String          ARG1 : テーブル名
    '          DataFieldInfo() ARG2 : テーブル情報(返り値)
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableFieldInfoGet(ByVal VstrTableName As String, ByRef RstcDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo) As Boolean
        ' Reads the layout of the named table only. Sub-tables are created with the parent's
        ' layout, so the parent's answer describes them too.
        Dim blnRet As Boolean = False

        Try
            MsbInit("TableFieldInfoGet")

            blnRet = MyBase.TableFieldInfoGet(VstrTableName, RstcDataFieldInfo)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルインデックス情報を作成する
    '   引数： String            : ARG1 : テーブル名
    '          UInt16            : ARG2 : インデックス番号
    '          FieldInfo         : ARG3 : フィールド情報
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableAddIndex(ByVal VstrTableName As String,
                                            ByVal VshtIndexNumber As UInt16,
                                            ByVal VstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo) As Boolean
        ' Adds the same index number and fields to the parent and every existing sub-table, so one
        ' index number can query all of them in DataSelect. The loop stops at the first failure.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("TableAddIndex")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割しているテーブルは全てのテーブルにインデックスを作成します。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.TableAddIndex(strTblnm(lngCounter), VshtIndexNumber, VstcIndexFieldInfo)
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルインデックス情報を削除する
    '   引数： String    ARG1 : テーブル名
    '          UInt16    ARG2 : インデックス番号
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableDelIndex(ByVal VstrTableName As String, ByVal VshtIndexNumber As UInt16) As Boolean
        ' Removes the index number from the parent and each sub-table, stopping at the first
        ' failure. Sub-tables that DataWrite creates afterwards take their indexes from the
        ' parent.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("TableDelIndex")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割しているテーブルは全てのテーブルからインデックスを削除します。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.TableDelIndex(strTblnm(lngCounter), VshtIndexNumber)
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： インデックス情報を指定して既存データのインデックス作成を行う
    '   引数： String    ARG1 : テーブル名
    '		   UInt16    ARG2 : インデックス番号
    '          Boolean   ARG3 : 変換フラグ(True : 更新/False : 新規作成[省略可能])
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function RemakeExIndex(ByVal VstrTableName As String,
                                            ByVal VshtIndexNumber As UInt16,
                                            Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
        ' Rebuilds the index on the parent and on each sub-table in name-list order. The first
        ' failure stops the loop, and the base status of that failure is reported.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("RemakeExIndex")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割しているテーブルは全てのテーブルのインデックスを再構築します。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.RemakeExIndex(strTblnm(lngCounter), VshtIndexNumber, VblnConvertFlg)
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルの書き込み時に使用するフィールド情報を取得する
    '   引数： String                 ARG1 : テーブル名
    '          Integer                ARG2 : 書き込みインデックス番号
    '          SelectInfo()           ARG3 : インデックス情報(返り値)
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function IndexFieldInfoGet(ByVal VstrTableName As String,
                                                ByVal VshtIndexNumber As UInt16,
                                                ByRef RstcIndexSelectInfo() As BriraRen.BriraRen.SelectInfo) As Boolean
        ' Reads only the named table's index fields. DataWrite uses this on the parent to learn
        ' which indexes to copy into new sub-tables.
        Dim blnRet As Boolean = False

        Try
            MsbInit("IndexFieldInfoGet")

            blnRet = MyBase.IndexFieldInfoGet(VstrTableName, VshtIndexNumber, RstcIndexSelectInfo)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルの読み出し
    '   引数： String         ARG1 : テーブル名
    '          Integer        ARG2 : 書き込みインデックス番号
    '          SelectInfo()   ARG3 : インデックス情報
    '          Object         ARG4 : 読み出しデータ　byte()もしくはstring
    '          COMPPARE       ARG5 : 比較方法
    '          READMODE       ARG6 : 読み出しモード
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataSelect(ByVal VstrTableName As String,
                                         ByVal VshtIndexNumber As UInt16,
                                         ByVal VstcIndexSelectInfo() As BriraRen.BriraRen.SelectInfo,
                                         ByRef RobjReadData As Object,
                                         ByVal VenuCompare As BriraRen.BriraRen.COMPPARE,
                                         ByVal VenuReadMode As BriraRen.BriraRen.READMODE) As Boolean

        ' With no sub-tables this delegates to the base class. Otherwise it merges: each sub-table
        ' reader holds a current record, whose key sits in MarlReadData. The smallest key is
        ' returned for READ_FIRST and READ_NEXT, the largest for READ_LAST and READ_PREV. The call
        ' remembers which sub-table supplied it, and the next call advances only that reader,
        ' using the caller's read mode.
        Dim blnRet As Boolean = False
        Dim CounterA As Integer
        Dim stcFieldInfo() As BriraRen.BriraRen.DataFieldInfo

        Dim strWord As String = ""
        Dim strReadPosNo As String = ""
        Dim intReadPosNo As Integer = -1

        Dim arlNotNext As New List(Of String)
        ' ソートするためのクラス
        Dim clsStrComp As System.Collections.IComparer
        ' The order of merged keys, and so of returned records, is whatever clsStrComparer
        ' defines.
        clsStrComp = New clsStrComparer

        Try
            Dim strTblnm() As String
            Dim lngLayerCount As Integer

            ' 処理テーブル名が前回と異なる
            If Not MstrReadTableName = VstrTableName OrElse MshtDataPosIdxNo <> VshtIndexNumber Then

                ' A new table or index number rebuilds the merge state. This name is not one
                ' MsbInit preserves, so old readers are disposed and pending keys are dropped.
                MsbInit("DataSelect-Clear")

                'テーブル名の取得
                strTblnm = Nothing
                ' The full name list is needed both to confirm the parent exists and to find its
                ' sub-tables.
                blnRet = MyBase.TableNameGet(strTblnm)
                If blnRet = False Or
                     Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                    MsbSetPropertyBriraRen()
                    Exit Try
                End If

                'テーブル名の存在チェック
                If Not strTblnm.Contains(VstrTableName) Then
                    ' The parent name must be registered even when all data lives in sub-tables.
                    MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_NOT_EXIST
                    Exit Try
                End If

                ' 分割されたテーブル名全ての残りをLISTに格納
                arlNotNext = strTblnm.ToList.FindAll(Function(s) s.StartsWith(VstrTableName & DIV_SYMBOL))

                ' With no sub-tables, MstrReadTableDivFlag stays False (MsbInit reset it) and
                ' every call for this table goes straight to the base class.
                If arlNotNext.Count >= 1 Then

                    'ソート
                    arlNotNext.Sort()

                    ' テーブルの数
                    ReDim MstcSelectTblInf(arlNotNext.Count - 1)

                    For lngLayerCount = 0 To arlNotNext.Count - 1
                        ' Starts at -1 and tracks lngLayerCount, so each entry's position equals
                        ' its place in the sorted name list.
                        intReadPosNo += 1

                        ' テーブル名
                        MstcSelectTblInf(intReadPosNo).strTableName = arlNotNext(lngLayerCount)                 ' テーブル名
                        ' BriraRen
                        MstcSelectTblInf(intReadPosNo).clsBriraRen = New BriraRen.BriraRen
                        ' Each reader opens the same database location as this instance.
                        MstcSelectTblInf(intReadPosNo).clsBriraRen.BriraRenPath = MyBase.BriraRenPath                    ' BriraRen
                        ' Read
                        MstcSelectTblInf(intReadPosNo).strSortKey = New Text.StringBuilder           ' ソートキー作成用
                        ' Stays Nothing until the first split read replaces it with a one-byte
                        ' array.
                        MstcSelectTblInf(intReadPosNo).bytReadData = Nothing                    ' Readデータセット用
                    Next

                    ' ソートインデックス数取得
                    ReDim MstcSortIndexInf(VstcIndexSelectInfo.Count - 1)

                    ' DataSelect用テーブルフィールド情報取得
                    stcFieldInfo = Nothing
                    ' The parent's layout is used for the offsets, because every sub-table was
                    ' created with it.
                    blnRet = MyBase.TableFieldInfoGet(VstrTableName, stcFieldInfo)
                    If blnRet = False Or
                        Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                        MsbSetPropertyBriraRen()
                        Exit Try
                    End If

                    ' 全ての項目の開始位置とサイズを取得
                    Dim dicFieldData As New Dictionary(Of String, String)
                    ' Start positions are 1-based and advance by each field's size. For example,
                    ' fields Code(4), Year(4) and Name(20) give "1,4", "5,4" and "9,20".
                    Dim lngDataStartPos As Long = 1
                    Dim lngDataSize As Long = 0
                    Dim Ayy() As String

                    For lngLayerCount = 0 To stcFieldInfo.Count - 1
                        Dim strFiledName As String = stcFieldInfo(lngLayerCount).strFiledName
                        lngDataSize = stcFieldInfo(lngLayerCount).lngSize
                        ' A repeated field name makes Add throw, which the outer Catch reports as
                        ' ERR_SYSTEM.
                        dicFieldData.Add(strFiledName, lngDataStartPos.ToString & "," & lngDataSize.ToString)
                        lngDataStartPos += lngDataSize

                    Next

                    'DataSelectするテーブルにあるインデックス情報と同じインデックス情報を探す
                    For lngLayerCount = 0 To VstcIndexSelectInfo.Count - 1

                        ' Looks up each selected field by name. A name missing from the table
                        ' layout throws KeyNotFoundException and ends as ERR_SYSTEM.
                        With MstcSortIndexInf(lngLayerCount)
                            .strFiledName = VstcIndexSelectInfo(lngLayerCount).strFiledName
                            Ayy = dicFieldData(.strFiledName).Split(",")
                            .lngStartPos = Long.Parse(Ayy(0))
                            .lngSize = Long.Parse(Ayy(1))
                        End With
                    Next

                    ' The only place the split flag is set. MsbInit clears it on any reset.
                    MstrReadTableDivFlag = True

                End If

                ' Remembered so a later call with the same table and index number continues the
                ' merge instead of rebuilding it.
                MstrReadTableName = VstrTableName
                MshtDataPosIdxNo = VshtIndexNumber

            Else
                ' The same table and index number are continuing, so this name keeps the readers
                ' and pending keys.
                MsbInit("DataSelect")

                ' テーブル分割時のみ、READMODEのFIRST/LASTの処理を行う
                If MstrReadTableDivFlag Then
                    ' READ_FIRST and READ_LAST restart the merge from scratch. Every reader is
                    ' then re-read in that mode. READ_NEXT and READ_PREV continue from the pending
                    ' keys.
                    Select Case VenuReadMode
                        Case BriraRen.BriraRen.READMODE.READ_FIRST,
                             BriraRen.BriraRen.READMODE.READ_LAST

                            '内部変数のクリア
                            MlngSelectTblPos = -1
                            MarlReadData.Clear()

                    End Select
                End If

            End If

            ' Split path. First refill keys, then sort them, pick one, and return that sub-table's
            ' record.
            If MstrReadTableDivFlag Then
                ' ソートキーの作成

                ' 読み出し位置が未選択の場合、テーブルごとのソートキーを取得し、
                ' リストに格納する
                If MlngSelectTblPos = -1 Then

                    ' Full refill: each sub-table reads in the caller's mode. A sub-table
                    ' reporting ERR_DATA_NOT_FOUND adds no key; any other error stops the call
                    ' with that reader's status.
                    For lngLayerCount = 0 To MstcSelectTblInf.Count - 1

                        ' ソートキー作成中
                        With MstcSelectTblInf(lngLayerCount)
                            .strSortKey.Clear()
                            ' A one-byte array makes the child DataSelect return raw bytes, not a
                            ' string.
                            .bytReadData = New Byte(0) {}
                        End With

                        With MstcSelectTblInf(lngLayerCount).clsBriraRen

                            ' Each child receives its own sub-table name but the caller's index
                            ' number, select values, compare type and read mode.
                            blnRet = .DataSelect(MstcSelectTblInf(lngLayerCount).strTableName,
                                                 VshtIndexNumber,
                                                 VstcIndexSelectInfo,
                                                 MstcSelectTblInf(lngLayerCount).bytReadData,
                                                 VenuCompare,
                                                 VenuReadMode)

                            If .ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                                ' The decoded text is what the field start positions index into.
                                strWord = DEF_Encoding.GetString(MstcSelectTblInf(lngLayerCount).bytReadData).TrimEnd(Chr(0))

                                For CounterA = 0 To MstcSortIndexInf.Count - 1
                                    With MstcSelectTblInf(lngLayerCount)
                                        ' Appends the selected fields in the caller's order, so
                                        ' the key compares on those fields first.
                                        .strSortKey.Append(MidB(strWord, MstcSortIndexInf(CounterA).lngStartPos, MstcSortIndexInf(CounterA).lngSize))
                                    End With
                                Next
                                ' The three-digit suffix records which reader the key came from.
                                ' For example, fields "2013" and "A001" from position 2 give
                                ' "2013A001002", and the last three characters recover 2.
                                MstcSelectTblInf(lngLayerCount).strSortKey.Append(lngLayerCount.ToString("000"))
                                MarlReadData.Add(MstcSelectTblInf(lngLayerCount).strSortKey.ToString())

                            ElseIf Not .ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then
                                ' Any failure other than "no data" ends the call with the reader's
                                ' own code and message.
                                MstrErrCode = .ErrCode
                                MstrErrMessage = .ErrMessage
                                Exit Try

                            End If
                        End With
                    Next


                Else

                    ' Only the reader whose record was returned last is advanced. Keys from the
                    ' other sub-tables are still pending and do not need to be read again.
                    lngLayerCount = MlngSelectTblPos

                    ' ソートキー作成中
                    With MstcSelectTblInf(lngLayerCount)
                        .strSortKey.Clear()
                        ' Reset for the same reason as in the full refill, so the reader writes
                        ' bytes into a fresh array.
                        .bytReadData = New Byte(0) {}
                    End With

                    With MstcSelectTblInf(lngLayerCount).clsBriraRen

                        ' Moves this one reader in the caller's mode, typically READ_NEXT or
                        ' READ_PREV.
                        blnRet = .DataSelect(MstcSelectTblInf(lngLayerCount).strTableName,
                                             VshtIndexNumber,
                                             VstcIndexSelectInfo,
                                             MstcSelectTblInf(lngLayerCount).bytReadData,
                                             VenuCompare,
                                             VenuReadMode)

                        ' If this sub-table is exhausted, it adds no key, and the merge goes on
                        ' with the keys left from the others.
                        If .ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                            strWord = DEF_Encoding.GetString(MstcSelectTblInf(lngLayerCount).bytReadData).TrimEnd(Chr(0))

                            For CounterA = 0 To MstcSortIndexInf.Count - 1
                                With MstcSelectTblInf(lngLayerCount)
                                    .strSortKey.Append(MidB(strWord, MstcSortIndexInf(CounterA).lngStartPos, MstcSortIndexInf(CounterA).lngSize))
                                End With
                            Next

                            ' Same key layout as in the full refill, so keys from both paths
                            ' compare alike.
                            MstcSelectTblInf(lngLayerCount).strSortKey.Append(lngLayerCount.ToString("000"))
                            MarlReadData.Add(MstcSelectTblInf(lngLayerCount).strSortKey.ToString())

                        ElseIf Not .ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then
                            MstrErrCode = .ErrCode
                            MstrErrMessage = .ErrMessage
                            Exit Try

                        End If
                    End With


                End If

                'アイテム数が0か調べる
                If MarlReadData.Count = 0 Then
                    ' Every sub-table is exhausted or empty, so the merged read reports no data.
                    MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND
                    MstrErrMessage = ""
                    Exit Try
                End If

                ' Keys are re-sorted on each call because one new key may have been added to the
                ' pending ones.
                MarlReadData.Sort(clsStrComp)

                ' 降順なら逆に読む
                Select Case VenuReadMode
                    Case BriraRen.BriraRen.READMODE.READ_FIRST, BriraRen.BriraRen.READMODE.READ_NEXT
                        ' Example, assuming the comparer orders these keys as plain strings.
                        ' Sub-table 0 holds 2001 and 2005; sub-table 1 holds 2003. READ_FIRST
                        ' gives keys "2001000" and "2003001" and returns 2001. READ_NEXT refills
                        ' reader 0 with "2005000" and returns 2003. The next READ_NEXT finds
                        ' reader 1 exhausted and returns 2005.
                        strReadPosNo = MarlReadData(0)
                        MarlReadData.RemoveAt(0)

                    Case BriraRen.BriraRen.READMODE.READ_LAST, BriraRen.BriraRen.READMODE.READ_PREV
                        ' Taking the last key walks the merged order from the end, matching
                        ' READ_LAST and READ_PREV on each reader.
                        strReadPosNo = MarlReadData(MarlReadData.Count - 1)
                        MarlReadData.RemoveAt(MarlReadData.Count - 1)

                    Case Else
                        ' Read modes other than first, next, last and previous are not handled on
                        ' the split path and report no data.
                        MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND
                        MstrErrMessage = ""
                        Exit Try
                End Select

                ' Recovers the array position from the key's last three characters.
                Dim lngTblNo As Integer = Integer.Parse(Right(strReadPosNo, 3))
                ' Converts the winning sub-table's bytes into the caller's output type. That type
                ' is String or Byte(), going by what RobjReadData held on entry.
                If Not MfnConvByteToObj(MstcSelectTblInf(lngTblNo).bytReadData, RobjReadData) Then
                    MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
                    MstrErrMessage = ""
                    Exit Try
                End If
                ' Stored so the next call advances only this reader, and so DataDelete deletes
                ' through it.
                MlngSelectTblPos = lngTblNo
                ' Reports the status of the reader that supplied the returned record.
                MstrErrCode = MstcSelectTblInf(lngTblNo).clsBriraRen.ErrCode
                MstrErrMessage = MstcSelectTblInf(lngTblNo).clsBriraRen.ErrMessage
                blnRet = True

            Else
                ' No sub-tables: the base class reads the table directly.
                blnRet = MyBase.DataSelect(VstrTableName, VshtIndexNumber, VstcIndexSelectInfo, RobjReadData, VenuCompare, VenuReadMode)
                MsbSetPropertyBriraRen()

            End If

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex
        End Try

        Return blnRet

    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルの書き込み
    '   引数： String         ARG1 : テーブル名
    '          Object         ARG2 : 書き込みデータ　byte()もしくはstring
    '          Boolean        ARG3 : 更新フラグ True:更新 False:新規
    '          String         ARG4 : 分割項目名称
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataWrite(ByVal VstrTableName As String,
                                        ByRef RobjWriteData As Object,
                                        Optional ByVal VblnUpdateMode As Boolean = True,
                                        Optional ByVal VstrDivColumn As String = "") As Boolean
        ' An empty or whitespace division column writes straight to VstrTableName. Otherwise the
        ' record is sliced to get the division value, which names the sub-table "<table>+<value>".
        ' The sub-table is created on first need and the write goes there. The result is
        ' blnWriteRet, which is True only when the base write ran and succeeded.
        Dim blnRet As Boolean = False
        Dim blnWriteRet As Boolean = False
        Dim CounterA As Integer
        Dim shtIdxNo As UShort = 0

        Dim lngDivColumnStart As Long = 0
        Dim lngDivColumnSize As Long = 0

        Dim arrstcSelectFieldInfo() As BriraRen.BriraRen.FieldInfo
        Dim arrstcSelectIndexInfo() As BriraRen.BriraRen.SelectInfo

        ' 変換用変数宣言
        Dim strDivTableName As String = ""
        Dim strDivColumn As String = ""
        Dim strWriteData As String = ""

        Try
            Dim dicFieldData As Dictionary(Of String, String)

            Dim lngCol As Long
            Dim lngDataSize As Long
            Dim lngCounter As Integer

            Dim strFiledName As String
            Dim Ayy() As String

            MsbInit("DataWrite")

            ' Starts True so that, on a cache hit with no layout reload, the write can go ahead.
            blnRet = True

            ' テーブル名をそのまま使用
            If VstrDivColumn.Trim().ToString() = "" Then
                ' The parent table receives the record unchanged.
                strDivTableName = VstrTableName

                ' 分割テーブル名の作成
            Else
                ' The record must be a String or Byte() so the division value can be cut from it.
                If Not MfnConvObjToString(RobjWriteData, strWriteData) Then
                    MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
                    MstrErrMessage = "BriraRenDivシステムで異常が発生しました。"
                    Exit Try
                End If

                ' The field offsets and index layout are cached per table and division column.
                ' MsbInit clears this cache on any non-DataWrite call, so interleaving reads
                ' forces a reload.
                If Not MstrWriteTableName = VstrTableName OrElse Not MstrDivColumnName = VstrDivColumn Then
                    ' テーブルフィールド情報のクリア
                    MstcWriteFieldInfo = Nothing

                    'DataWrite用テーブルフィールド情報取得
                    blnRet = MyBase.TableFieldInfoGet(VstrTableName, MstcWriteFieldInfo)

                    ' If the field layout cannot be read, blnRet stays False and the write is
                    ' skipped, with the base status reported.
                    If blnRet Then

                        ' 分割対象項目まで項目位置を検索していく
                        dicFieldData = New Dictionary(Of String, String)
                        ' Offsets are computed exactly as in DataSelect: 1-based starts that
                        ' advance by field size.
                        lngCol = 1
                        lngDataSize = 0

                        For lngCounter = 0 To MstcWriteFieldInfo.Count - 1
                            strFiledName = MstcWriteFieldInfo(lngCounter).strFiledName
                            lngDataSize = MstcWriteFieldInfo(lngCounter).lngSize
                            dicFieldData.Add(strFiledName, lngCol.ToString & "," & lngDataSize.ToString)
                            lngCol += lngDataSize
                        Next

                        ' A division column missing from the layout throws and ends as ERR_SYSTEM.
                        Ayy = dicFieldData(VstrDivColumn).Split(",")

                        If Ayy.Count < 2 Then

                            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
                            MstrErrMessage = "BriraRenDivシステムで異常が発生しました。(パラメータ異常)"
                            Exit Try

                        End If

                        lngDivColumnStart = Long.Parse(Ayy(0))
                        lngDivColumnSize = Long.Parse(Ayy(1))

                        ' 拡張インデックス分ループ
                        ' 取得できていない場合、インデックスはないものと見る
                        MstrExIdxFieldInfo.Clear()
                        ' Index numbers are probed upward from 1 until the base class reports one
                        ' missing, so a gap in numbering ends the collection at the gap.
                        shtIdxNo = 1

                        Do

                            arrstcSelectIndexInfo = Nothing

                            'DataWrite用インデックスフィールド情報取得
                            blnRet = MyBase.IndexFieldInfoGet(VstrTableName, shtIdxNo, arrstcSelectIndexInfo)
                            If Not blnRet Then
                                ' インデックスが存在しない場合、正常終了とする
                                If MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_NOT_EXIST OrElse MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_NOT_EXIST Then
                                    blnRet = True
                                End If
                                Exit Do
                            End If

                            ' 書き込みSelectInfo分処理する。
                            arrstcSelectFieldInfo = Nothing
                            ' Each index field gets its name and size from the parent layout. This
                            ' is the shape TableAddIndex expects for new sub-tables.
                            For CounterA = 0 To arrstcSelectIndexInfo.Count - 1
                                ' key値に対しての、valueを分割する
                                Ayy = dicFieldData(arrstcSelectIndexInfo(CounterA).strFiledName.Trim).Split(",")

                                If Ayy.Count < 2 Then
                                    MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
                                    MstrErrMessage = "BriraRenDivシステムで異常が発生しました。(パラメータ異常)"
                                    Exit Try
                                End If

                                ReDim Preserve arrstcSelectFieldInfo(CounterA)

                                arrstcSelectFieldInfo(CounterA).strFiledName = arrstcSelectIndexInfo(CounterA).strFiledName
                                arrstcSelectFieldInfo(CounterA).lngSize = Long.Parse(Ayy(1))
                            Next
                            ' List position n-1 holds the fields of index number n.
                            MstrExIdxFieldInfo.Add(arrstcSelectFieldInfo)

                            shtIdxNo += 1

                        Loop

                    End If

                    ' The cache key and offsets are stored only after a complete load, so a failed
                    ' load is retried on the next call.
                    If blnRet Then
                        'テーブル名称と分割項目の保持
                        MstrWriteTableName = VstrTableName
                        MstrDivColumnName = VstrDivColumn

                        ' 分割項目開始位置、分割項目のサイズを保持
                        MlngDivColumnStart = lngDivColumnStart
                        MlngDivColumnSize = lngDivColumnSize
                    End If
                End If

                ' データを取得
                strDivColumn = MidB(strWriteData, MlngDivColumnStart, MlngDivColumnSize)

                ' 分割項目が年の場合、分割対象年数を10年単位に変換し、テーブル名称に組み込む
                If MstrDivColumnName = "Year" Then
                    ' When the division column is named exactly "Year", the value is rounded down
                    ' to its decade. For example, "2017" gives Floor(201.7) * 10 = 2010, so the
                    ' sub-table is "Sales+2010". A value that is not numeric throws and ends as
                    ' ERR_SYSTEM.
                    Dim Year As Integer
                    Year = 10
                    strDivColumn = CStr(Math.Floor(Integer.Parse(strDivColumn) / Year) * Year)
                End If

                ' テーブル名の作成
                strDivTableName = VstrTableName & DIV_SYMBOL & strDivColumn.Trim()

                ' 前回と異なるテーブルの場合、
                ' テーブルの存在確認を行い、なければ、テーブルを作成する
                If Not MstrWriteDivTableName = strDivTableName Then

                    ' Stored before the existence check, so consecutive writes to the same
                    ' sub-table skip both the check and the creation.
                    MstrWriteDivTableName = strDivTableName

                    ' A new sub-table gets the parent's field layout, then each collected index
                    ' under its original number.
                    If Not MfnCheckTBLNM(strDivTableName) Then
                        blnRet = MyBase.TableCreate(strDivTableName, MstcWriteFieldInfo)

                        If blnRet Or MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                            shtIdxNo = 0
                            ' Increments before each call, so indexes are added as numbers 1
                            ' through Count. The loop stops at the first failure.
                            Do While shtIdxNo <= MstrExIdxFieldInfo.Count - 1
                                shtIdxNo += 1
                                blnRet = MyBase.TableAddIndex(strDivTableName, shtIdxNo, MstrExIdxFieldInfo(shtIdxNo - 1))
                                If blnRet Or MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                                Else
                                    Exit Do
                                End If
                            Loop

                        End If
                    End If
                End If
            End If

            ' The base write runs only if the layout, name and creation steps left blnRet True.
            If blnRet And Not strDivTableName = "" Then
                blnWriteRet = MyBase.DataWrite(strDivTableName, RobjWriteData, VblnUpdateMode)
            End If

            ' The status reported is the base class's status from the last base operation.
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            ' MstrErrMessage keeps whatever was set earlier in this call. If it is empty,
            ' ErrMessage uses this exception.
            MstrExErr = ex
        Finally

        End Try

        ' Returns the write result, not blnRet, so a failed setup step returns False even if the
        ' lookups succeeded.
        Return blnWriteRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのデータを削除
    '   引数： String    ARG1 : テーブル名
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataDelete(ByVal VstrTableName As String) As Boolean
        ' If the last DataSelect was on this table and returned a record from a sub-table, the
        ' delete goes through that sub-table's reader, which is positioned on that record.
        ' Otherwise the base class deletes from the named table. MsbInit keeps the read state for
        ' this name so the position survives.
        Dim blnRet As Boolean = False
        Dim strTable As String = ""

        Try
            MsbInit("DataDelete")

            If MstrReadTableName = VstrTableName Then
                If MlngSelectTblPos >= 0 Then
                    strTable = MstcSelectTblInf(MlngSelectTblPos).strTableName
                    blnRet = MstcSelectTblInf(MlngSelectTblPos).clsBriraRen.DataDelete(strTable)
                    MstrErrCode = MstcSelectTblInf(MlngSelectTblPos).clsBriraRen.ErrCode
                    MstrErrMessage = MstcSelectTblInf(MlngSelectTblPos).clsBriraRen.ErrMessage
                    ' Leaves early, so the reader's status is not replaced by the base status.
                    Exit Try
                Else
                    blnRet = MyBase.DataDelete(VstrTableName)
                End If
            Else

                blnRet = MyBase.DataDelete(VstrTableName)
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function


    '-------------------------------------------------------------------------------
    '   機能： データベースのレコード数を取得
    '   引数： String         ARG1 : テーブル名
    '          Integer        ARG2 : 書き込みインデックス番号
    '          SelectInfo()   ARG3 : インデックス情報
    '          COMPPARE       ARG4 : 比較方法
    '          Long           ARG5 : 登録数(返り値)
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataSelectCount(ByVal VstrTableName As String,
                                              ByVal VshtIndexNumber As UInt16,
                                              ByVal VstcIndexSelectInfo() As BriraRen.BriraRen.SelectInfo,
                                              ByVal VenuCompare As BriraRen.BriraRen.COMPPARE,
                                              ByRef RlngCount As Long) As Boolean

        ' Adds up the counts from every sub-table. The parent's own records are not counted once
        ' any sub-table exists, the same as DataSelect, which reads only sub-tables in that case.
        Dim blnRet As Boolean = False

        Dim lngDivCount As Long
        Dim arlDiv As New List(Of String)
        Dim strTblnm() As String
        Dim CounterA As Integer

        Try
            MsbInit("DataSelectCount")

            strTblnm = Nothing

            ' Cleared first, so a failed call never reports a stale total.
            RlngCount = 0
            Dim blnDataFlg As Boolean = False
            ' テーブル名の取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet = False Or
                    Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                MsbSetPropertyBriraRen()
                Exit Try
            End If

            ' テーブル名の存在チェック
            If Not strTblnm.Contains(VstrTableName) Then
                ' As in DataSelect, the parent name must be registered before any sub-table is
                ' counted.
                MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_NOT_EXIST
                Exit Try
            End If

            arlDiv = strTblnm.ToList.FindAll(Function(s) s.StartsWith(VstrTableName & DIV_SYMBOL))

            If arlDiv.Count >= 1 Then
                ' 対象テーブル数分ループ
                For CounterA = 0 To arlDiv.Count - 1
                    ' The same index number, select values and compare type are applied to each
                    ' sub-table in turn.
                    blnRet = MyBase.DataSelectCount(arlDiv(CounterA),
                                                    VshtIndexNumber,
                                                    VstcIndexSelectInfo,
                                                    VenuCompare,
                                                    lngDivCount)

                    ' ERR_DATA_NOT_FOUND counts as zero and the loop continues; any other error
                    ' stops it, keeping that sub-table's result.
                    If Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                        If Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then
                            Exit For
                        End If
                    Else
                        ' For example, sub-tables with 5, no data and 7 matching records give 12
                        ' with NO_ERR.
                        RlngCount = RlngCount + lngDivCount
                        blnDataFlg = True
                    End If

                    ' Reached only when the sub-table did not stop the loop. After the loop,
                    ' blnRet is False only if the stopping sub-table's call failed.
                    blnRet = True

                Next
                If blnRet Then
                    If blnDataFlg Then
                        MstrErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR
                    Else
                        ' No sub-table had a match, so the total stays 0 and the call reports no
                        ' data.
                        MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND
                        blnRet = False
                        Exit Try
                    End If
                Else
                    MsbSetPropertyBriraRen()
                    Exit Try
                End If
            Else
                ' No sub-tables: the base class counts the table directly.
                blnRet = MyBase.DataSelectCount(VstrTableName, VshtIndexNumber, VstcIndexSelectInfo, VenuCompare, RlngCount)

                MsbSetPropertyBriraRen()
            End If

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex
        End Try

        Return blnRet

    End Function


    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルの読み出し(直前のデータ読み出しで取得したデータをキャッシュで読み出す)
    '   引数： Object         ARG1 : 読み出しデータ　byte()もしくはstring
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataReadOriginal(ByRef RobjReadData As Object) As Boolean
        ' Reads through the base instance only, not through the per-sub-table readers used by the
        ' split DataSelect.
        Dim blnRet As Boolean = False

        Try
            MsbInit("DataReadOriginal")
            blnRet = MyBase.DataReadOriginal(RobjReadData)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのテーブルのデータのガベージコレクション
    '   引数： String    ARG1 : テーブル名
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function TableGarbageCollection(ByVal VstrTableName As String) As Boolean
        ' Runs garbage collection on the parent and every sub-table, stopping at the first
        ' failure.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("TableGarbageCollection")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割しているテーブルは全てのガベージコレクションを行います。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.TableGarbageCollection(strTblnm(lngCounter))
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのガベージコレクション
    '   引数： 無し
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function GarbageCollection() As Boolean
        ' Runs garbage collection for the whole database through the base class, without touching
        ' the split logic.
        Dim blnRet As Boolean = False

        Try

            MsbInit("GarbageCollection")
            blnRet = MyBase.GarbageCollection()
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    ' -------------------------------------------------------------------------------
    '   機能： 指定テーブル、指定インデックス番号のインデックスをソートする
    '         既存データのインデックス作成	必要な時にユーザーが使用する
    '   引数： String    ARG1 : テーブル名
    '		   UInt16    ARG2 : インデックス番号
    '          Boolean   ARG3 : 変換フラグ(True : 更新/False : 新規作成[省略可能])
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    ' -------------------------------------------------------------------------------
    Public Overloads Function IndexSort(ByVal VstrTableName As String,
                                        ByVal VshtIndexNumber As UInt16,
                                        Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
        ' Sorts the given index number on the parent and on each sub-table, stopping at the first
        ' failure.
        Dim blnRet As Boolean = False
        Dim strTblnm() As String

        Try
            Dim lngCounter As Integer

            MsbInit("IndexSort")

            '登録されているテーブル名を取得
            strTblnm = Nothing
            blnRet = MyBase.TableNameGet(strTblnm)
            If blnRet And
                 MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then

                '分割しているテーブルは全てのインデックスをソートします。
                For lngCounter = 0 To strTblnm.Count - 1
                    If strTblnm(lngCounter).StartsWith(VstrTableName & DIV_SYMBOL) = True Or
                       strTblnm(lngCounter).Equals(VstrTableName) Then
                        blnRet = MyBase.IndexSort(strTblnm(lngCounter), VshtIndexNumber, VblnConvertFlg)
                        If blnRet = False Or
                             Not MyBase.ErrCode = BriraRen.BriraRen.ERR_STATUS.NO_ERR Then
                            Exit For
                        End If
                    End If
                Next
            End If
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのインデックスソート
    '   引数： Boolean    ARG1 : 変換フラグ(True : 更新/False : 新規作成[省略可能])
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DbIndexSort(Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
        ' Sorts indexes across the whole database in one base call, so sub-tables are included
        ' because they are ordinary tables to the base class.
        Dim blnRet As Boolean = False

        Try

            MsbInit("DbIndexSort")
            blnRet = MyBase.DbIndexSort(VblnConvertFlg)
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

    '-------------------------------------------------------------------------------
    '   機能： データベースのデータ変換
    '   引数： 無し
    '   戻値： Boolean   True  : 成功
    '                    False : 失敗(GetErrCode,GetErrMessageでエラー情報を取得)
    '-------------------------------------------------------------------------------
    Public Overloads Function DataConvert() As Boolean
        ' Converts the whole database through the base class. Sub-tables need no special handling
        ' here.
        Dim blnRet As Boolean = False

        Try

            MsbInit("DataConvert")
            blnRet = MyBase.DataConvert()
            MsbSetPropertyBriraRen()

        Catch ex As Exception
            MstrErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_SYSTEM
            MstrErrMessage = ""
            MstrExErr = ex

        End Try

        Return blnRet
    End Function

#End Region

End Class
