' Keeps the database catalog file (TBLNM) and each table's field-definition and data files as
' fixed-width Shift-JIS records with no separators. DBCreate writes the 160-character header
' record that DBInfoGet reads back. TableCreate and TableDelete copy the catalog record by record
' into TBLNM_TMP, adding or dropping a table record, and then swap that file in for TBLNM, so
' table records stay in ascending name order after the header. TableNameGet lists the catalog
' names, and TableFieldInfoGet decodes a table's 61-byte field records. TableCreate, TableDelete
' and TableNameGet hold lock 1 from MfnLockDbInfoFlag while they work, and TableFieldInfoGet holds
' a per-table lock instead. Exceptions are caught and stored in MstrExErr, MstrErrCode carries the
' outcome, and each public method returns False on failure.
Imports System.Text
Imports System.IO

Partial Public Class BriraRen
    Implements IDisposable

    ''' <summary>
    ''' Every record here is turned to and from bytes with this encoding, so the fixed field widths
    ''' count Shift-JIS bytes, where a Japanese character can take two.
    ''' </summary>
    Private DEF_Encoding As Encoding = Encoding.GetEncoding("shift_jis")

    'For Table_Entry   
    ''' <summary>DataPos，DataLen記録</summary>
    ''' <remarks>Dictionary(Of strTableName & strIdxNo, strDataPos & "," & strDataLen)</remarks>
    Private MsdcIndexPosLen As New Dictionary(Of String, String)
    Private MarlIndexItem As New List(Of String)
    ''' <summary>処理中のデータPOS</summary>
    Private MshtDataPosIdxNo As Short = -1
    ''' <summary>処理中のデータPOS</summary>
    Private MlngDataPos As Long = -1
    Private MlngDataPosMin As Long = -1
    Private MlngDataPosMax As Long = -1

    'For DataWrite Tempory Work
    Private MhtWriteFiledOffset As New Hashtable                                'フィールド位置保存(Key:strFiledName strOffSet:Value)
    Private MhtWriteFiledSize As New Hashtable                                  'フィールドサイズ保存(Key:strFiledName strSize:Value)
    Private MhtWriteFiledPrimaryKey As New Hashtable                            'プライマリーキー保存(Key:strFiledName strPrimaryKey:Value)
    ''' <summary>
    ''' Kept sorted by index name, so enumerating it yields index entries in key order.
    ''' </summary>
    Private MsdcWriteIndexDataPosSiz As New SortedList(Of String, String)       'インデックス保存(Key:strIndexName strPos & "," & strSiz:Value)
    Private MlngExIdxCnt As Long = -1

    'For DataRead Tempory Work
    Private MlngTDDataPos As Long = -1
    Private MlngTDDataSiz As Long = -1
    Private MstrRdTblData As String = ""
    ''' <summary>
    ''' Put in front of every file name used here by plain concatenation, with no separator added
    ''' between them.
    ''' </summary>
    Private MstrBriraRenPath As String = ""
    Private MblnExIndexRemake As Boolean = True
    Private MblnLockWait As Boolean = True
    Private MblnDataUpdateNotice As Boolean = True
    Private MblnExclusionDisable As Boolean = True

    'For Error
    Private MstrErrCode As ERR_STATUS = ERR_STATUS.NO_ERR

    ''' <summary>
    ''' Clears each work collection and then sets it to Nothing. After this the instance's
    ''' dictionaries and lists are gone, so it cannot be used again. In the shown code only Dispose
    ''' calls it.
    ''' </summary>
    Private Sub MemFree()
        'エリア解放
        MsdcIndexPosLen.Clear()
        MsdcIndexPosLen = Nothing
        MarlIndexItem.Clear()
        MarlIndexItem = Nothing
        MhtWriteFiledOffset.Clear()
        MhtWriteFiledOffset = Nothing
        MhtWriteFiledSize.Clear()
        MhtWriteFiledSize = Nothing
        MhtWriteFiledPrimaryKey.Clear()
        MhtWriteFiledPrimaryKey = Nothing
        MsdcWriteIndexDataPosSiz.Clear()
        MsdcWriteIndexDataPosSiz = Nothing
        MstrWriteExIdxFileName = Nothing
        MstrWriteExIdxFileName = Nothing
        MarlWriteExIdxData = Nothing
        MarlWriteExIdxData = Nothing
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Frees the work collections through MemFree; SuppressFinalize tells the runtime not to run a
    ''' finalizer for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        'エリア解放
        MemFree()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Copies the three 50-byte header fields of TBLNM into the ByRef strings. A database that the
    ''' check flags with ERR_DB_VERSION or ERR_DB_CONVERT is still read, and the result is True
    ''' while MstrErrCode keeps that code.
    ''' </summary>
    Public Function DBInfoGet(ByRef RstrDBName As String, ByRef RstrDBVersion As String, ByRef RstrAplName As String) As Boolean

        Dim fs As FileStream = Nothing          'ＴＢＬＮ
        ' 150 bytes covers the name, version and application-name fields; the 10-character tail of
        ' the header is not read.
        Dim ByteRdDT(0 To 149) As Byte          'ＴＢＬＮレコードエリア
        Dim chrReadData As String               'ＴＢＬＮレコードエリア
        Dim RetValue As Boolean = False

        Try
            Call MsbInit("DBInfoGet")

            'DB存在チェック
            If MfnCheckDbSystem() = False Then
                ' A version or conversion error falls through so the header can still be read. Any
                ' other failure leaves with the default False and the check's error code.
                If MstrErrCode = ERR_STATUS.ERR_DB_VERSION Or MstrErrCode = ERR_STATUS.ERR_DB_CONVERT Then
                Else
                    Exit Function
                End If
            Else
                ' Reset here so the final test sees NO_ERR for a database that passed the check.
                MstrErrCode = ERR_STATUS.NO_ERR
            End If

            'ＤＢ内存在テーブル
            chrReadData = ""

            'テーブルＤＢオープン
            fs = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            '検索情報
            fs.Seek(0, SeekOrigin.Current)

            '先頭から読込み領域迄のデータをファイルから取得する
            fs.Read(ByteRdDT, 0, ByteRdDT.Length)
            ' If TBLNM is shorter than 150 bytes, the unread end of the buffer is still zero.
            ' Those bytes decode to null characters, which the next line trims off.
            chrReadData = DEF_Encoding.GetString(ByteRdDT)
            chrReadData = chrReadData.TrimEnd(ControlChars.NullChar)


            'テーブルＤＢクローズ
            fs.Close()

            'ＤＢバージョン戻り値データセット
            '情報						                必須 日本語 スペース 文字型 バイト数
            'データベース名			                     ○     20    不可   C         1 - 50
            'データベースバージョン                       ○     20    不可   C        51 -100
            'データベース作成アプリケーション名        　○     20    不可   C       101 -150
            RstrDBName = Trim(MidB(chrReadData, 1, 50))
            RstrDBVersion = Trim(MidB(chrReadData, 51, 50))
            RstrAplName = Trim(MidB(chrReadData, 101, 50))

            If MstrErrCode = ERR_STATUS.NO_ERR Or MstrErrCode = ERR_STATUS.ERR_DB_VERSION Or MstrErrCode = ERR_STATUS.ERR_DB_CONVERT Then
                RetValue = True
            End If

        Catch excwd As Exception                            'エラー
            MstrErrCode = ERR_STATUS.ERR_SYSTEM             'エラー区分
            MstrExErr = excwd                               'エラー情報保存
        Finally
            ' Runs on every path, including the early Exit Function. Closing a FileStream that was
            ' already closed inside the Try has no further effect.
            If IsNothing(fs) Then
            Else
                fs.Close()
                fs.Dispose()
            End If
        End Try

        Return RetValue         'リターン

    End Function

    ''' <summary>
    ''' Creates TBLNM and writes its one header record: database name, version text and application
    ''' name, each padded or cut to 50 by MidB, then ten zeros. It fails with ERR_DB_EXIST when the
    ''' database check succeeds, and it creates nothing on any check failure other than
    ''' ERR_DB_NOT_EXIST.
    ''' </summary>
    Public Function DBCreate(ByVal VstrApliName As String) As Boolean

        Dim fs As FileStream = Nothing                      'ＴＢＬＮ
        Dim DBCreateWK As String                            'ＤＢ作成ワーク
        Dim strDbVersion As String                          'ＤＢバージョン
        Dim strDbAplName As String                          'ＤＢ作成アプリ名
        Dim strDbWirteName As String                        'ＤＢ書き込み名
        Dim ByteDbCreateWK() As Char                        'ＤＢ作成文字型ワーク
        Dim sw As StreamWriter = Nothing                    'ＴＢＬＮファイル書込みクラス
        Dim RetValue As Boolean = False                     'リターン値

        Try

            Call MsbInit("DBCreate")

            'DB存在チェック
            If MfnCheckDbSystem() = True Then
                '存在する場合、エラー返し
                MstrErrCode = ERR_STATUS.ERR_DB_EXIST
                Exit Function
            Else
                ' Only a missing database is created. File.Create returns an open stream, which is
                ' closed at once so the StreamWriter below can append to the empty file.
                If MstrErrCode = ERR_STATUS.ERR_DB_NOT_EXIST Then
                    'DBがないとき初期版DB作成
                    fs = File.Create(MstrBriraRenPath & TBLNM)
                    If IsNothing(fs) = False Then
                        fs.Close()
                    End If
                Else
                    Exit Function
                End If
            End If

            'データベース情報設定
            strDbWirteName = MidB(DBNAME & Space(50), 1, 50)
            'Ver.4.1.0　バージョン修正
            strDbVersion = MidB("V05.02.00" & Space(50), 1, 50)
            ' Example: " MyApp " is trimmed to "MyApp", padded with 50 spaces and cut back to the
            ' 50-byte field.
            strDbAplName = MidB(Trim(VstrApliName) & Space(50), 1, 50)

            'テーブルＤＢオープン
            sw = New StreamWriter(MstrBriraRenPath & TBLNM, True, DEF_Encoding)

            'データベースヘッダレコード作成
            DBCreateWK = strDbWirteName & strDbVersion & strDbAplName & "0000000000"

            ' The header has no line break. Later readers step through TBLNM in 160-byte blocks,
            ' so this record must fill exactly the first block.
            ByteDbCreateWK = DBCreateWK.ToCharArray

            'TBLNM書込み
            sw.Write(ByteDbCreateWK, 0, ByteDbCreateWK.Length)

            'テーブルＤＢクローズ
            sw.Close()

            MstrErrCode = ERR_STATUS.NO_ERR
            RetValue = True

        Catch excwd As Exception                    'エラー
            MstrErrCode = ERR_STATUS.ERR_SYSTEM     'エラー区分
            MstrExErr = excwd                       'エラー情報保存
        Finally
            If IsNothing(fs) = False Then
                fs.Close()
                fs.Dispose()
            End If
            If IsNothing(sw) = False Then
                sw.Close()
                sw.Dispose()
            End If
        End Try

        Return RetValue     'リターン

    End Function

    ''' <summary>
    ''' Registers a new table in five steps: it checks the name and the field list, inserts a
    ''' catalog record in name order and writes the field-definition file. It then creates an empty
    ''' data file and builds index 0 from the primary-key fields through TableAddIndex. If there is
    ''' no primary key, or the index build fails, TableDelete removes the table again.
    ''' </summary>
    Public Function TableCreate(ByVal VstrTableName As String, ByVal VstcDataFieldInfo() As DataFieldInfo) As Boolean

        Dim fs As FileStream = Nothing                          'ファイルストリーム
        Dim sr As StreamReader = Nothing                        'ストリームリーダー
        Dim sw As StreamWriter = Nothing                        'ストリームライター
        Dim strWriteData As String                              '書込みデータ
        Dim ByteRdDT() As Byte                                  'レコードエリア
        Dim chrWriteBuf As Char()                               '書込み文字列
        Dim chrBufWK As Char()                                  'バッファー
        ' Holds each trimmed field name seen so far, so that a repeated name can be detected.
        Dim hs As New Hashtable                                 'キー項目ディクショナリ
        Dim strFiledNameWK As String                            'フィールド名ワーク
        Dim strFiledSizeWK As String                            'フィールド最大Byteサイズワーク
        Dim strPrimaryKeyWK As String                           'プライマリーキーワーク
        Dim blnExclusionTBLNM As Boolean = False                'テーブル名取込み用ロックフラグ
        Dim blnTblWriteEOFflg As Boolean                        'ヘッダ書込み済み判定
        Dim lngCnt As Integer                                   'カウンター
        Dim strTableName As String                              'テーブル名
        Dim strDataName As String                               'データ名
        Dim strIndexItemName As String                          'インデックス項目名
        Dim lngPrimaryKeyCnt As Integer = 0                     'データ項目内プライマリーキーカウント
        ' Gains one entry for each primary-key field, in declaration order. It stays Nothing when
        ' no field is a primary key.
        Dim FieldInfoTmp() As FieldInfo = Nothing               'プライマリーキー項目初期作成用データ領域
        Dim TableCreateFlg As Boolean = False                   '関数成功時の戻り値
        Dim ParaErr As Integer                                  'パラメータチェックカウンター
        Dim blnTBLNMExist As Boolean = False                    '項目がデータベースに存在したかを判定するフラグ

        'パラメータチェック
        Try
            Call MsbInit("TableCreate")

            If MfnCheckDbSystem() = False Then
                'DBを存在チェック
                Exit Try
            End If

            ' Lock 1 guards the catalog for the whole rewrite. blnExclusionTBLNM records that the
            ' lock is held, so Finally releases it on every exit path.
            If MfnLockDbInfoFlag(1, True) = False Then
                Exit Try
            End If
            blnExclusionTBLNM = True

            'テーブル名存在チェック
            If Trim(VstrTableName) <> "" AndAlso Len(Trim(VstrTableName)) <= 50 Then
                '    OK
            Else
                MstrErrCode = ERR_STATUS.ERR_TABLENAME
                Exit Try
            End If

            'フィールド情報存在チェック
            If IsNothing(VstcDataFieldInfo) = True Then
                MstrErrCode = ERR_STATUS.ERR_FIELDINFO
                Exit Try
            End If

            '同一フィールド名チェック/フィールドサイズ入金チェック
            For ParaErr = 0 To UBound(VstcDataFieldInfo)
                'フィールド名未入力
                If Trim(VstcDataFieldInfo(ParaErr).strFiledName) = "" Then
                    MstrErrCode = ERR_STATUS.ERR_FIELDINFO
                    Exit Try
                End If

                '同一フィールド名チェック
                'ハッシュテーブル登録チェック
                If hs.ContainsKey(Trim(VstcDataFieldInfo(ParaErr).strFiledName)) = True Then
                    ' Names are compared after Trim, so "ID" and " ID " count as the same field
                    ' and the second one is rejected.
                    MstrErrCode = ERR_STATUS.ERR_FIELDINFO
                    Exit Try
                Else
                    'ハッシュテーブル登録
                    hs.Add(Trim(VstcDataFieldInfo(ParaErr).strFiledName), 1)
                End If

                '最終項目以外フィールドサイズ未入力時エラー
                If ParaErr < UBound(VstcDataFieldInfo) And VstcDataFieldInfo(ParaErr).lngSize = 0 Then
                    ' Every field except the last needs a non-zero size. Example: three fields
                    ' sized 10, 0, 0 fail on the second field, while 10, 5, 0 pass and the last
                    ' size is stored as "0000000000".
                    MstrErrCode = ERR_STATUS.ERR_FIELDINFO
                    Exit Try
                End If
            Next ParaErr

            'テーブル名
            strTableName = MidB(Trim(VstrTableName) & Space(50), 1, 50)

            'データ名
            strDataName = MidB(Trim(VstrTableName) & Space(50), 1, 50)

            'インデックス項目名
            strIndexItemName = MidB(Space(50), 1, 50)

            'テーブル存在フラグセット
            blnTBLNMExist = False

            'テーブル書込みバイト格納
            ReDim ByteRdDT(0 To 159)

            'テーブルＤＢオープン
            fs = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            'テーブルＤＢオープン２
            sw = New StreamWriter(MstrBriraRenPath & TBLNM_TMP, True, DEF_Encoding)

            '検索情報
            fs.Seek(0, SeekOrigin.Current)

            'ヘッダ書込み済みフラグ
            blnTblWriteEOFflg = False
            ' The new catalog record is the table name, the same text as data name, a blank index
            ' item name and ten zeros, 160 characters in all. While chrBufWK is not Nothing, this
            ' record has not yet been written.
            strWriteData = strTableName & strDataName & strIndexItemName & "0000000000"
            chrBufWK = strWriteData.ToCharArray

            '更新処理開始
            Do Until fs.Read(ByteRdDT, 0, ByteRdDT.Length) <> ByteRdDT.Length
                '読込みバイトを文字列に変換
                strWriteData = DEF_Encoding.GetString(ByteRdDT)
                strWriteData = strWriteData.TrimEnd(ControlChars.NullChar)
                ' Each 160-byte block is copied to the temp file with only its trailing nulls
                ' trimmed. The loop ends at the first short read, so a trailing partial block is
                ' not carried over.
                chrWriteBuf = strWriteData.ToCharArray

                ' The first block is the database header, and it is copied through without a name
                ' check.
                If blnTblWriteEOFflg = False Then
                    'ヘッダ情報を書き込み(１レコード目（ヘッダ）のみ)
                    sw.Write(chrWriteBuf, 0, chrWriteBuf.Length)
                    blnTblWriteEOFflg = True
                Else
                    'テーブル名重複有無確認
                    If MidB(strWriteData, 1, 50) = strTableName Then
                        'テーブル名が存在した場合
                        blnTBLNMExist = True
                        ' Stops at the first duplicate name. The partial temp file is deleted
                        ' below and TBLNM is left unchanged.
                        Exit Do
                    Else
                        If IsNothing(chrBufWK) = False Then
                            ' The new record is written before the first existing record whose
                            ' padded name compares greater, which keeps the catalog sorted.
                            ' Example: with EMP and SALES already present, a new DEPT is written
                            ' before EMP, and EMP and SALES follow it.
                            If (MidB(strWriteData, 1, 50) > strTableName) Then
                                'テーブル名格納
                                sw.Write(chrBufWK, 0, chrBufWK.Length)
                                chrBufWK = Nothing                      'テーブル名初期化
                            Else
                            End If
                        End If

                        'テーブル名非重複の場合、作成テーブル順に並び替えて書き込み
                        sw.Write(chrWriteBuf, 0, chrWriteBuf.Length)
                    End If
                End If
            Loop

            'テーブル名非重複、かつ未書込みの場合、残ったデータを書き込んで閉じる
            If IsNothing(chrBufWK) = False Then
                ' Reached when every existing name sorted lower or the catalog held only the
                ' header; the new record then goes at the end.
                sw.Write(chrBufWK, 0, chrBufWK.Length)
            End If

            fs.Close()
            ' Both files are closed before the swap below, so TBLNM can be deleted and the temp
            ' file moved.
            sw.Close()


            'テーブル存在時エラー返し
            If blnTBLNMExist = True Then
                MstrErrCode = ERR_STATUS.ERR_TABLE_EXIST
                File.Delete(MstrBriraRenPath & TBLNM_TMP)
                Exit Try
            End If

            'テーブル存在なし場合
            File.Delete(MstrBriraRenPath & TBLNM)
            ' TBLNM is deleted and the temp file takes its name; from here on the catalog lists
            ' the new table.
            File.Move(MstrBriraRenPath & TBLNM_TMP, MstrBriraRenPath & TBLNM)

            'データ名
            strDataName = Trim(strDataName)

            'データ項目存在無しの場合
            If System.IO.File.Exists(MstrBriraRenPath & strDataName & TBLITEM_EXT) = False Then
                '１レコード編集
                fs = File.Create(MstrBriraRenPath & strDataName & TBLITEM_EXT)
                ' File.Create followed by Close leaves an empty file for the writer below to
                ' append to. If the item file already existed, this whole block is skipped and no
                ' field records are written. FieldInfoTmp then stays empty, so the primary-key
                ' check below deletes the table.
                If IsNothing(fs) = False Then
                    fs.Close()
                End If
                sw = New StreamWriter(MstrBriraRenPath & strDataName & TBLITEM_EXT, True, DEF_Encoding)
                ' Each field record is 61 bytes with no separator: name 50, size 10
                ' zero-padded, primary key flag 1. Example: size 8 gives "0000000008".
                ' TableFieldInfoGet reads the file back in 61-byte blocks.
                For lngCnt = 0 To UBound(VstcDataFieldInfo)
                    'データ項目レコード
                    'フィールド名'50 Byte
                    strFiledNameWK = MidB(Trim(VstcDataFieldInfo(lngCnt).strFiledName) & Space(50), 1, 50)
                    'フィールドサイズ'10 ("0000000000")
                    If VstcDataFieldInfo(lngCnt).lngSize > 0 Then
                        strFiledSizeWK = Format(VstcDataFieldInfo(lngCnt).lngSize, "0000000000")
                    Else
                        ' A zero or negative size is stored as ten zeros.
                        strFiledSizeWK = "0000000000"
                    End If
                    'プライマリーキーフラグ'1 (0:通常項目、1:プライマリーキー)
                    strPrimaryKeyWK = Format(VstcDataFieldInfo(lngCnt).enuPrimaryKey.GetHashCode, "0")

                    '１レコード編集
                    strWriteData = strFiledNameWK & strFiledSizeWK & strPrimaryKeyWK
                    ' Records are written as characters with no line break, so they follow each
                    ' other directly. The flag digit comes from GetHashCode of the enum, which
                    ' returns the enum's underlying value, formatted as one digit.
                    chrWriteBuf = strWriteData.ToCharArray
                    'データ項目書込み
                    sw.Write(chrWriteBuf, 0, chrWriteBuf.Length)

                    'プライマリーキー例外チェック
                    If VstcDataFieldInfo(lngCnt).enuPrimaryKey = PRIMARY_KEY.PRIMARY_KEY Then
                        'プライマリーキーのみの場合、プライマリーキー項目をキーに格納する場合のデータ保存領域を確保
                        ReDim Preserve FieldInfoTmp(0 To lngPrimaryKeyCnt)

                        'プライマリーキー項目の順番にデータが格納されていることを想定し、
                        'フィールド名とサイズを格納
                        FieldInfoTmp(lngPrimaryKeyCnt).strFiledName = Trim(VstcDataFieldInfo(lngCnt).strFiledName)
                        ' The trimmed names and sizes of the primary-key fields, in declaration
                        ' order, become the key definition of index 0 that is passed to
                        ' TableAddIndex.
                        FieldInfoTmp(lngPrimaryKeyCnt).lngSize = VstcDataFieldInfo(lngCnt).lngSize

                        'テーブル毎プライマリーキーインクリメント
                        lngPrimaryKeyCnt = lngPrimaryKeyCnt + 1
                    End If

                Next lngCnt

                'テーブル項目ファイルクローズ
                sw.Close()


            End If

            'データ存在無しの場合
            If System.IO.File.Exists(MstrBriraRenPath & strDataName & TBLDATA_EXT) = False Then
                '１レコード編集
                fs = File.Create(MstrBriraRenPath & strDataName & TBLDATA_EXT)
                ' An empty data file is created only when none exists; an existing data file is
                ' left as it is.
                If IsNothing(fs) = False Then
                    fs.Close()
                End If
                'テーブルデータファイルクローズ
                sw.Close()
            End If

            'プライマリーキーなしチェック
            If lngPrimaryKeyCnt = 0 Then
                'プライマリーキー項目がない場合、テーブル削除とエラー返却（指定テーブル作成無効）
                TableDelete(VstrTableName)
                ' Set after TableDelete because that call overwrites MstrErrCode. The
                ' index-failure branch below saves and restores the code for the same reason.
                MstrErrCode = ERR_STATUS.ERR_FIELD_NOT_PRIMARY
                Exit Try
            End If

            'ロック解放
            If blnExclusionTBLNM = True Then
                'ロック解除
                If MfnLockDbInfoFlag(1, False) = False Then
                    ' If the lock cannot be released, the method returns False without removing
                    ' the table it has already written.
                    Exit Try
                End If
                ' Cleared so that Finally does not release the lock a second time.
                blnExclusionTBLNM = False
            End If

            '基本項目インデックス作成
            If TableAddIndex(VstrTableName, 0, FieldInfoTmp) = False Then
                'インデックス作成に失敗
                Dim EXIndexErr As ERR_STATUS = MstrErrCode

                '作成したテーブルを削除する
                TableDelete(VstrTableName)
                'インデックス作成時のエラーコードを返す
                MstrErrCode = EXIndexErr
                Exit Try
            End If

            MstrErrCode = ERR_STATUS.NO_ERR
            TableCreateFlg = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        Finally
            ' The current result is passed into MfnLockDbInfoFlagFinally and is replaced by the
            ' value it returns.
            If blnExclusionTBLNM = True Then
                '解除忘れた場合解除する
                TableCreateFlg = MfnLockDbInfoFlagFinally(1, False, TableCreateFlg)
            End If
            If IsNothing(fs) = False Then
                fs.Close()
                fs.Dispose()
            End If
            If IsNothing(sr) = False Then
                sr.Close()
                sr.Dispose()
            End If
            If IsNothing(sw) = False Then
                sw.Close()
                sw.Dispose()
            End If
            ' Removes any leftover temp catalog. After a successful File.Move none remains, and
            ' File.Delete does not throw for a missing file.
            System.IO.File.Delete(MstrBriraRenPath & TBLNM_TMP)
        End Try

        '-----------------------------------------------------------'
        '   RET:    テーブルDB内存在テーブル                        '
        '               True:正常終了 Flase:エラー                  '
        '-----------------------------------------------------------'
        Return TableCreateFlg
    End Function

    ''' <summary>
    ''' Drops every catalog record whose first 50 bytes match the padded table name. For each match
    ''' it deletes the files named by the record's second field (item and data) and third field
    ''' (index item and index data). TBLNM is replaced only when at least one record matched;
    ''' otherwise ERR_TABLE_NOT_EXIST is set and the catalog is unchanged.
    ''' </summary>
    Public Function TableDelete(ByVal VstrTableName As String) As Boolean

        Dim blnExclusion As Boolean = False                 'ロック情報
        Dim fs As FileStream = Nothing                      'ファイルストリーム
        Dim sw As StreamWriter = Nothing                    'ストリームライター
        Dim strWriteData As String                          '書込みデータ
        Dim ByteRdDT() As Byte                              'レコードエリア
        Dim chrWriteBuf As Char()                           '書込み文字列
        Dim blnDeleteFlg As Boolean = False                 '削除完了フラグ
        Dim blnTblWriteEOFflg As Boolean                    'ヘッダ書込み済みフラグ
        Dim strTableName As String                          'テーブル名
        Dim strTBLITEM As String                            'テーブル管理ファイル名
        Dim strTBLDATA As String                            'インデックスファイル名
        Dim TableDeleteFlg As Boolean = False               'テーブル名一致フラグ

        Try
            Call MsbInit("TableDelete")

            'DBを存在チェック
            If MfnCheckDbSystem() = False Then
                Exit Try
            End If

            'DBを使用中にする
            If MfnLockDbInfoFlag(1, True) = False Then
                Exit Try
            End If
            blnExclusion = True

            '指定テーブル名
            strTableName = MidB(Trim(VstrTableName) & Space(50), 1, 50)
            'ヘッダ書込み済みフラグセット
            blnTblWriteEOFflg = False

            ' 160 bytes is one catalog record: three 50-byte fields and a 10-character tail.
            ReDim ByteRdDT(0 To 159)
            'テーブルＤＢオープン
            fs = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            'テーブルＤＢオープン２
            sw = New StreamWriter(MstrBriraRenPath & TBLNM_TMP, True, DEF_Encoding)

            TableDeleteFlg = False

            ' Unlike the loop in TableCreate, this one does not stop on a match, so every record
            ' with the same name is dropped.
            Do Until fs.Read(ByteRdDT, 0, ByteRdDT.Length) <> ByteRdDT.Length

                '読込みバイトを文字列に変換
                strWriteData = DEF_Encoding.GetString(ByteRdDT)
                strWriteData = strWriteData.TrimEnd(ControlChars.NullChar)
                chrWriteBuf = strWriteData.ToCharArray

                If blnTblWriteEOFflg = False Then
                    sw.Write(chrWriteBuf, 0, chrWriteBuf.Length)
                    blnTblWriteEOFflg = True
                Else

                    'テーブル名一致チェック
                    If MidB(strWriteData, 1, 50) = strTableName Then
                        TableDeleteFlg = True                   'テーブル名が一致した場合
                        ' The second field is the data name that TableCreate wrote; it is the base
                        ' name of both the item file and the data file. The third field is the
                        ' index item name, which is the base name of the index files.
                        strTBLITEM = Trim(MidB(strWriteData, 51, 50))
                        strTBLDATA = Trim(MidB(strWriteData, 101, 50))
                        'データファイル削除
                        If System.IO.File.Exists(MstrBriraRenPath & strTBLITEM & TBLITEM_EXT) = True Then
                            File.Delete(MstrBriraRenPath & strTBLITEM & TBLITEM_EXT)
                        End If
                        If System.IO.File.Exists(MstrBriraRenPath & strTBLITEM & TBLDATA_EXT) = True Then
                            File.Delete(MstrBriraRenPath & strTBLITEM & TBLDATA_EXT)
                        End If
                        'インデックスファイル削除
                        If System.IO.File.Exists(MstrBriraRenPath & strTBLDATA & IDXITEM_EXT) = True Then
                            File.Delete(MstrBriraRenPath & strTBLDATA & IDXITEM_EXT)
                        End If
                        If System.IO.File.Exists(MstrBriraRenPath & strTBLDATA & IDXDATA_EXT) = True Then
                            File.Delete(MstrBriraRenPath & strTBLDATA & IDXDATA_EXT)
                        End If
                    Else
                        ' Records for other tables are copied to the temp catalog in their
                        ' existing order.
                        sw.Write(chrWriteBuf, 0, chrWriteBuf.Length)
                    End If
                End If
            Loop

            'クローズ
            fs.Close()
            sw.Close()

            'テーブル名が存在しない場合
            If TableDeleteFlg = False Then
                MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST
                ' No record matched, so the original catalog stays and the temp copy is discarded.
                File.Delete(MstrBriraRenPath & TBLNM_TMP)
                Exit Try
            End If

            ' The temp catalog, which no longer holds the matched records, takes the place of
            ' TBLNM.
            File.Delete(MstrBriraRenPath & TBLNM)
            File.Move(MstrBriraRenPath & TBLNM_TMP, MstrBriraRenPath & TBLNM)

            MstrErrCode = ERR_STATUS.NO_ERR
            blnDeleteFlg = True

        Catch ex As Exception                   'エラー
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'エラー区分
            MstrExErr = ex                      'エラー情報保存
        Finally
            If blnExclusion = True Then
                '解除忘れた場合解除する
                blnDeleteFlg = MfnLockDbInfoFlagFinally(1, False, blnDeleteFlg)
            End If
            If IsNothing(fs) = False Then
                fs.Close()
                fs.Dispose()
            End If
            If IsNothing(sw) = False Then
                sw.Close()
                sw.Dispose()
            End If
            File.Delete(MstrBriraRenPath & TBLNM_TMP)
        End Try

        '-----------------------------------------------------------'
        '   RET:    テーブルDB内存在テーブル                        '
        '               True:正常終了 Flase:エラー                  '
        '-----------------------------------------------------------'
        Return blnDeleteFlg


    End Function

    ''' <summary>
    ''' Lists the table names in the catalog and skips the header. Names are trimmed and
    ''' deduplicated through a Hashtable, so the array follows Hashtable enumeration order, not the
    ''' sorted order of TBLNM. With no table records it returns False, sets ERR_TABLE_NOT_EXIST and
    ''' leaves RstrTableName as Nothing.
    ''' </summary>
    Public Function TableNameGet(ByRef RstrTableName() As String) As Boolean

        Dim fs As FileStream = Nothing                  'ファイルストリーム
        Dim ByteRdDT() As Byte                          'レコードエリア
        Dim chrWriteBuf As Char()                       '読込み文字列
        Dim chrReadData As String                       'Read読込みデータエリア
        Dim chrReadName As String                       'Read読込みテーブル名
        Dim hs As New Hashtable                         'キー項目ディクショナリ
        Dim blnExclusion As Boolean = False             'ロック情報
        Dim blnTblWriteEOFflg As Boolean                'ヘッダ読込み済みフラグ
        Dim retTableNameGet As Boolean = False          '戻り値
        Dim ReadSeq As Integer                          'Read件数
        Dim RstrTableNameWK As String                   'RstrTableNameのインクリメント用領域

        hs.Clear()
        ' Cleared before anything else so that every failure path hands back Nothing.
        RstrTableName = Nothing
        ReadSeq = 0

        '例外エラー(Ver.4.4.0)
        Try
            Call MsbInit("TableNameGet")

            '**************************************************
            ' DB存在チェック
            '**************************************************
            If MfnCheckDbSystem() = False Then
                'DBを存在チェック
                Exit Try
            End If

            If MfnLockDbInfoFlag(1, True) = False Then
                Exit Try
            End If
            'DBを使用中にする
            blnExclusion = True

            blnTblWriteEOFflg = False

            ReDim ByteRdDT(0 To 159)
            'テーブルＤＢオープン
            fs = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' Reads one 160-byte catalog record per pass and stops at the first short read.
            Do Until fs.Read(ByteRdDT, 0, ByteRdDT.Length) <> ByteRdDT.Length
                '先頭から読込み領域迄のデータをファイルから取得する
                chrReadData = DEF_Encoding.GetString(ByteRdDT)
                chrReadData = chrReadData.TrimEnd(ControlChars.NullChar)
                chrWriteBuf = chrReadData.ToCharArray

                If blnTblWriteEOFflg = False Then
                    '１レコード目（ヘッダ）
                    blnTblWriteEOFflg = True
                Else
                    'テーブル名
                    chrReadName = Trim(MidB(chrReadData, 1, 50))

                    'テーブル名がハッシュテーブルに登録されてい無い場合
                    If hs.ContainsKey(chrReadName) = False Then
                        'ハッシュテーブルに登録
                        hs.Add(chrReadName, 1)
                    End If
                End If
            Loop

            fs.Close()

            ' The count is zero when TBLNM holds only the header record.
            If hs.Count <= 0 Then
                '該当テーブル未存在の場合、テーブル未存在エラーとして返す(Ver.4.4.0)
                MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST
                Exit Try
            End If

            '指定データ戻り値エリアにデータ取得
            For Each RstrTableNameWK In hs.Keys
                ' ReDim Preserve grows the array by one slot per name. Example: three names fill
                ' indexes 0, 1 and 2.
                ReDim Preserve RstrTableName(ReadSeq)
                RstrTableName(ReadSeq) = RstrTableNameWK
                ReadSeq = ReadSeq + 1
            Next

            MstrErrCode = ERR_STATUS.NO_ERR
            retTableNameGet = True

        Catch ex As Exception                   'エラー
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'エラー区分
            MstrExErr = ex                      'エラー情報保存
        Finally
            If blnExclusion = True Then
                '解除忘れた場合解除する
                retTableNameGet = MfnLockDbInfoFlagFinally(1, False, retTableNameGet)
            End If
            If IsNothing(fs) = False Then
                fs.Close()
                fs.Dispose()
            End If

        End Try

        Return retTableNameGet      'リターン

    End Function

    ''' <summary>
    ''' Reads a table's field-definition file into DataFieldInfo values, one for each 61-byte
    ''' record. The per-table lock in mode 2 is taken before MsbInit runs, and Finally releases it.
    ''' </summary>
    Public Function TableFieldInfoGet(ByVal VstrTableName As String, ByRef RstcDataFieldInfo() As DataFieldInfo) As Boolean

        Dim strDataDir As String = ""                                           'データディレクトリ
        Dim strTBLITEM As String = ""                                           'テーブル項目名ファイル名
        Dim strIdxItem As String = ""                                           'インデックスアイテム
        ' 61 bytes, one field record: 50 name, 10 size, 1 primary key flag.
        Dim ByteRdDT(0 To 60) As Byte                                           'レコードエリア
        Dim fs As FileStream = Nothing                                          'ファイルストリーム
        Dim chrReadData As String                                               'Read読込みデータエリア
        Dim atlList As New ArrayList                                            'DataFieldInfo要素格納配列変数
        Dim retTableFieldInfoGet As Boolean = False                             'リターン値　項目情報取得
        Dim cf As DataFieldInfo                                                 'DataFieldInfo配列格納時
        Dim blnExclusionIndex As Boolean = False                                '排他取得未開放返し(Ver.4.4.0)

        RstcDataFieldInfo = Nothing

        Try

            'テーブルのデータ存在時に状態及び排他をチェック
            If MfnLockTableInfoFlag(VstrTableName, 2, True) = False Then
                Exit Try
            End If
            blnExclusionIndex = True

            ' strDataDir is passed into MfnCheckTableIndex with index 0 and is then used as the
            ' base name of the item file opened below.
            Call MsbInit("TableFieldInfoGet")

            'テーブル存在チェック
            If MfnCheckTableIndex(VstrTableName, 0, strDataDir, strTBLITEM, strIdxItem, False) = False Then
                Exit Try
            End If

            'カラムコレクションを初期化
            atlList.Clear()

            'テーブル項目ファイルオープン
            fs = New FileStream(MstrBriraRenPath & strDataDir & TBLITEM_EXT, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            ' A short last block is not a whole record and ends the loop.
            Do Until fs.Read(ByteRdDT, 0, ByteRdDT.Length) <> ByteRdDT.Length
                chrReadData = DEF_Encoding.GetString(ByteRdDT)
                cf.strFiledName = Trim(MidB(chrReadData, 1, 50))
                ' Example: "0000000008" converts to 8. A non-numeric size field makes CLng throw,
                ' which is reported as ERR_SYSTEM.
                cf.lngSize = CLng(MidB(chrReadData, 51, 10))                    'フィールドサイズを数値変換(Ver.4.4.0)
                ' The single flag character becomes the PRIMARY_KEY value, 0 or 1 as TableCreate
                ' writes it.
                cf.enuPrimaryKey = CInt(MidB(chrReadData, 61, 1))               'プライマリーキー区分を列挙型に変換可能な数値に変更(Ver.4.4.0)

                'コレクションに追加
                atlList.Add(cf)
            Loop

            fs.Close()

            ' For an empty item file, the result stays Nothing rather than becoming a zero-length
            ' array, and the method still returns True.
            If atlList.Count > 0 Then
                'コレクションに情報が登録されている場合
                RstcDataFieldInfo = atlList.ToArray(GetType(DataFieldInfo)) '戻り値にデータ項目情報の配列を返却
            End If

            MstrErrCode = ERR_STATUS.NO_ERR
            retTableFieldInfoGet = True

        Catch ex As Exception                           'エラー
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex                              'エラー情報保存
        Finally
            If blnExclusionIndex = True Then
                '解除忘れた場合解除する
                retTableFieldInfoGet = MfnLockTableInfoFlagFinally(VstrTableName, 2, False, retTableFieldInfoGet)
            End If
            If IsNothing(fs) = False Then
                fs.Close()
                fs.Dispose()
            End If
            atlList = Nothing
        End Try

        Return retTableFieldInfoGet
    End Function
End Class
