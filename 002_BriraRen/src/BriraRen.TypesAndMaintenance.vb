' Declares the status codes, search and read modes, key flags and field structures of the BriraRen
' partial class, plus its maintenance routines: compacting table data, re-sorting indexes and
' converting an older database layout. Each maintenance method calls MsbInit with its own name and
' returns True or False, leaving the detail in the shared MstrErrCode and, on an exception, in
' MstrExErr. TableGarbageCollection and IndexSort lock one table for their whole run and release
' it in Finally. GarbageCollection and DbIndexSort walk the names from TableNameGet and call them
' table by table. DataConvert steps the table-name file up one version at a time, calling
' DbIndexSort on the way, then writes the current version into the file header.
Imports System
Imports System.IO

Partial Public Class BriraRen
    Implements IDisposable

    ''' <summary>
    ''' AMSDBエラー情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ERR_STATUS As Short
        ''' <summary>
        ''' Members count up from 0 in declaration order, so NO_ERR is 0, and every method below
        ''' ends with one of them in MstrErrCode.
        ''' </summary>
        NO_ERR
        ERR_SYSTEM
        ERR_PARA_COMPPARE
        ERR_PARA_READMODE
        ERR_DIR_PATH
        ERR_DB_NOT_EXIST
        ERR_DB_EXIST
        ERR_DB_TYPE
        ERR_DB_VERSION
        ERR_DB_CONVERT
        ERR_TABLENAME
        ERR_TABLE_EXIST
        ERR_TABLE_NOT_EXIST
        ERR_INDEX_EXIST
        ERR_INDEX_NOT_EXIST
        ERR_INDEX_NOT_DELETE
        ERR_DATA_NOT_FOUND
        ERR_DATA_FOUND
        ERR_FIELDINFO
        ERR_FIELD_NOT_PRIMARY
        ERR_WRITE_SIZE
        ERR_WRITE_DATA_FOUND
        ERR_WRITE_DATA_SAME
        ERR_LOCK_DB
        ERR_LOCK_TABLE
        ERR_DATA_UPDATE
    End Enum

    ''' <summary>
    ''' データ検索条件
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum COMPPARE As UShort
        COMP_EQU
        COMP_NEQ
        COMP_GEQ
        COMP_LEQ
        COMP_GRE
        COMP_LES
    End Enum

    ''' <summary>
    ''' データ読み込み条件
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum READMODE As UShort
        READ_FIRST
        READ_LAST
        READ_NEXT
        READ_PREV
    End Enum

    ''' <summary>
    ''' テーブルロック位置(TABLE_INFO_WRITE/READ)
    ''' </summary>
    Private Enum ERW_TABLE As UShort
        ''' <summary>
        ''' Each member takes the value of the constant it names, giving those table lock positions
        ''' a typed form.
        ''' </summary>
        EWT_WRITE = TABLE_INFO_WRITE
        EWT_READ = TABLE_INFO_READ
    End Enum

    ''' <summary>
    ''' DBロック位置(DB_INFO_LOCK)
    ''' </summary>
    Private Enum DBINF_IO_FLAG As UShort
        ''' <summary>
        ''' The only member, holding DB_INFO_LOCK's value; DataConvert passes it to both of its DB
        ''' lock calls.
        ''' </summary>
        INPUT_AND_LOCK = DB_INFO_LOCK
    End Enum

    ''' <summary>
    ''' プライマリキー
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PRIMARY_KEY
        ''' <summary>
        ''' NOT_KEY is 0 and PRIMARY_KEY is 1, and each alias below equals one of the two, so a test
        ''' against any alias behaves as a test against its base value; Enum.ToString on such a
        ''' value may return any of the names that share it.
        ''' </summary>
        NOT_KEY ' プライマリキーでないフラグ
        PRIMARY_KEY '　プライマリキーであるフラグ
        ' The callers' other names for the same two flags
        NON_PRIMARY_KEY = NOT_KEY
        PK_NONE = NOT_KEY
        KEY_NOTHING = NOT_KEY
        UN_PRIMARY = NOT_KEY
        gADS_KEY_Non = NOT_KEY
        PRIKEY_NONE = NOT_KEY
        KEY_OFF = NOT_KEY
        NONE = NOT_KEY
        NO = NOT_KEY
        PKF_NONE = NOT_KEY
        AMS_NO = NOT_KEY
        FIELD_NOT_KEY = NOT_KEY
        PRI_NULL = NOT_KEY
        PRIMARY_KEY_NO = NOT_KEY
        MFD = NOT_KEY
        FALSE_KEY = NOT_KEY
        no_assign = NOT_KEY
        PRI_PRIMARY1 = PRIMARY_KEY
        KEY_ON = PRIMARY_KEY
        KEY1 = PRIMARY_KEY
        KEY = PRIMARY_KEY
        FIELD_PRIMARY_KEY = PRIMARY_KEY
        AMS_YES = PRIMARY_KEY
        TRUE_KEY = PRIMARY_KEY
        YES = PRIMARY_KEY
        PRIMARY_KEY1_PLUS = PRIMARY_KEY
        PRIMARY = PRIMARY_KEY
        PKF_SEARCH = PRIMARY_KEY
        gADS_KEY_Primary = PRIMARY_KEY
        CLUSTERD = PRIMARY_KEY
        PRIMARY_KEY_01 = PRIMARY_KEY
        FIELD_KEY1 = PRIMARY_KEY
        PK_SUBKEY1 = PRIMARY_KEY
        PRIKEY_FIRST = PRIMARY_KEY
        KEY_EXIST = PRIMARY_KEY
    End Enum

    ''' <summary>
    ''' データフィールド情報(キー情報付き)
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure DataFieldInfo
        ''' <summary>
        ''' Same name and size fields as FieldInfo plus the key flag; a default-initialised
        ''' structure gets NOT_KEY here because that member is 0.
        ''' </summary>
        Dim strFiledName As String
        Dim lngSize As Long
        Dim enuPrimaryKey As PRIMARY_KEY
    End Structure

    ''' <summary>
    ''' データフィールド情報(キー情報なし)
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure FieldInfo
        Dim strFiledName As String
        Dim lngSize As Long
    End Structure

    ''' <summary>
    ''' 選択項目構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure SelectInfo
        Dim strFiledName As String     ' 選択インデックスに対しての
        Dim strFindStr As String       ' 探す値
    End Structure

#Region "定数"
#End Region

#Region "変数"
#End Region

#Region "未参照"

    ''' <summary>
    ''' データの取得(既存データ蘇生用)
    ''' </summary>
    ''' <param name="RobjReadData">データ</param>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function DataReadOriginal(ByRef RobjReadData As Object) As Boolean
        ' Decodes only MbytTDBuffRead, the buffer an earlier read on this instance left behind,
        ' and never touches a file itself.
        DataReadOriginal = False

        Try
            Call MsbInit("DataReadOriginal")

            ' Set before the checks, so each early exit below reports ERR_DATA_NOT_FOUND unless a
            ' called routine sets its own code.
            MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND

            ' データ無は異常終了
            If IsNothing(MbytTDBuffRead) = True Then Exit Function
            ' A buffer that exists but holds zero bytes counts as no data as well.
            If MbytTDBuffRead.Length = 0 Then Exit Function

            ' データをデコード
            If MfnDecompressData(MbytTDBuffRead, RobjReadData) = False Then Exit Function

            ' 戻り値の設定
            MstrErrCode = ERR_STATUS.NO_ERR
            DataReadOriginal = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try
    End Function

#End Region

#Region "デフラグ処理関数"

    ''' <summary>
    '''  テーブルデータのガベージコレクション
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function TableGarbageCollection(ByVal VstrTableName As String) As Boolean
        ' Rewrites the table's data file in the key order of index 0 with no gaps, then renumbers
        ' the stored positions in every index to match. Each record is copied as size+1 bytes from
        ' the position and size held in index 0. mrgPosTable maps each old position to its new
        ' one, so the other indexes can be patched without reading the data again.
        Dim bytDataBuff() As Byte
        Dim fsrTableData As FileStream = Nothing
        Dim fsrIndexData As FileStream = Nothing
        Dim hasFieldName As New Hashtable
        Dim hasFieldSize As New Hashtable
        Dim hasKeyFlg As New Hashtable
        Dim lngKeySize As Long
        Dim srTableData As StreamReader = Nothing
        Dim strIdxData As String
        Dim strTblName As String = ""
        Dim strIdxName As String = ""
        Dim strFlags As String = ""
        Dim charTableInfo(59) As Char
        Dim blnLockFileFlg As Boolean = False
        Dim swrTableDataNew As StreamWriter = Nothing
        Dim sortIdxData As New SortedList(Of String, String)
        Dim strWriteIdxData As String
        Dim lngOldPos As Long
        Dim lngNewPos As Long
        Dim lngWriteDataSize As Long
        Dim mrgPosTable As New SortedList(Of Long, Long)
        Dim lngWriteIdxDataSize As Long

        TableGarbageCollection = False
        Try

            ' テーブル排他制御
            If Not MfnLockTableInfoFlag(VstrTableName, 1, True) Then Exit Function
            blnLockFileFlg = True

            Call MsbInit("TableGarbageCollection")

            ' Index 0 supplies the record order, positions and sizes for the rewrite; indexes
            ' numbered from 1 up are only patched afterwards.
            If Not MfnCheckTableIndex(VstrTableName, _
                                0, _
                                strTblName, strIdxName, strFlags, False) Then Exit Function

            ' アサートエラー（インデックスフラグが立っていない）
            If Mid(strFlags, 9, 1) = "0" Then
                ' A "0" at flag position 9 means there is nothing to compact, which counts as
                ' success with no file touched.
                MstrErrCode = ERR_STATUS.NO_ERR
                TableGarbageCollection = True
                Exit Function
            End If

            ' フィールド情報取得
            If Not MfnGetFieldInfo(strTblName, hasFieldName, hasFieldSize, hasKeyFlg, lngKeySize) Then Exit Function

            ' インデックスデータサイズ取得
            If Not GetIndexFieldSize(strIdxName) Then Exit Function

            ' インデックスデータサイズ取得（終端コード＋レコードサイズ）
            lngWriteIdxDataSize = MlngIdxDataSize + 10 + 10 + 1

            ' インデックスレコードの読み込み
            fsrIndexData = New FileStream(MstrBriraRenPath & strIdxName & IDXDATA_EXT, _
                                          FileMode.Open, _
                                          FileAccess.Read)
            fsrIndexData.Seek(0, SeekOrigin.Begin)
            ReDim bytDataBuff(lngWriteIdxDataSize - 1)

            'ソート付インデックスレコード作成
            Do Until fsrIndexData.Read(bytDataBuff, 0, bytDataBuff.Length) <> bytDataBuff.Length
                strIdxData = DEF_Encoding.GetString(bytDataBuff).TrimEnd(vbNullChar)
                ' The value stored is the 20-character position-and-size pair, split again in both
                ' loops below.
                sortIdxData.Add(MidB(strIdxData, 1, MlngIdxDataSize),
                                MidB(strIdxData, MlngIdxDataSize + 1, 10 + 10))
            Loop
            fsrIndexData.Close()

            ' テーブルデータの読み込み
            srTableData = New StreamReader(MstrBriraRenPath & strTblName & TBLDATA_EXT, _
                                           DEF_Encoding)


            ' Only the writer's BaseStream is used below, so the record bytes are copied without
            ' being re-encoded.
            swrTableDataNew = New StreamWriter(MstrBriraRenPath & TBLDATA_TMP, True, DEF_Encoding)

            ' テーブルデータのクリーニング
            For Each key In sortIdxData.Keys
                ' レコード位置
                lngOldPos = CLng(MidB(sortIdxData(key), 1, 10))
                ' レコードサイズ
                lngWriteDataSize = CLng(MidB(sortIdxData(key), 10 + 1, 10))
                ' データ読み込み
                srTableData.BaseStream.Seek(lngOldPos, SeekOrigin.Begin)
                ' An upper bound of lngWriteDataSize gives size+1 bytes, the record plus the byte
                ' after it; the new positions further down advance by the same size+1.
                ReDim bytDataBuff(lngWriteDataSize)
                srTableData.BaseStream.Read(bytDataBuff, 0, bytDataBuff.Length)

                ' テーブルデータ書き込み
                swrTableDataNew.BaseStream.Write(bytDataBuff, 0, bytDataBuff.Length)
            Next
            swrTableDataNew.Close()

            srTableData.Close()

            ' The old file is deleted before the temp file takes its name, because File.Move
            ' throws while the destination still exists.
            File.Delete(MstrBriraRenPath & strTblName & TBLDATA_EXT)
            File.Move(MstrBriraRenPath & TBLDATA_TMP, _
                      MstrBriraRenPath & strTblName & TBLDATA_EXT)

            '統合テーブルセット

            ' 新レコード位置
            lngNewPos = 0
            swrTableDataNew = New StreamWriter(MstrBriraRenPath & IDXDATA_TMP, True, DEF_Encoding)

            ' インデックステーブル再作成
            For Each key In sortIdxData.Keys
                ' レコード位置
                lngOldPos = CLng(MidB(sortIdxData(key), 1, 10))
                ' レコードサイズ
                lngWriteDataSize = CLng(MidB(sortIdxData(key), 10 + 1, 10))

                ' The rebuilt record keeps the key and size, puts in the new zero-padded position
                ' and ends with vbCr.
                strWriteIdxData = key & Format(lngNewPos, "0000000000") _
                                      & Format(lngWriteDataSize, "0000000000") & vbCr

                swrTableDataNew.Write(strWriteIdxData, 0, strWriteIdxData.Length)

                ' 統合テーブルデータ作成（レコード位置, レコードの真の開始位置）
                mrgPosTable.Add(lngOldPos, lngNewPos)

                ' 次の開始位置
                lngNewPos = lngNewPos + (lngWriteDataSize + 1)
            Next
            swrTableDataNew.Close()

            ' Same delete-then-move swap as for the data file. The sort and the clearing of flags
            ' 9 and 10 come after it, so a failure at any earlier step leaves both flags set and a
            ' later run repeats the whole compaction.
            File.Delete(MstrBriraRenPath & strIdxName & IDXDATA_EXT)
            File.Move(MstrBriraRenPath & IDXDATA_TMP, _
                          MstrBriraRenPath & strIdxName & IDXDATA_EXT)

            ' インデックスソート
            If Not IndexSortWrite(strIdxName, lngWriteIdxDataSize) Then Exit Function

            ' インデックスフラグをOFF
            If Not MfnSetTableInfoFlag(VstrTableName, _
                                       0, _
                                       9, _
                                       "0") Then Exit Function

            ' ソートフラグをOFF
            If Not MfnSetTableInfoFlag(VstrTableName, _
                               0, _
                               10, _
                               "0") Then Exit Function

            ' インデックスのクリーニング
            For shtIndex As Short = 1 To Short.MaxValue
                ' インデックスファイル取得
                If Not MfnCheckTableIndex(VstrTableName, _
                                    shtIndex, _
                                    strTblName, _
                                    strIdxName, _
                                    strFlags, _
                                    False) Then
                    ' Indexes are tried from 1 upward: ERR_TABLE_NOT_EXIST marks the end of the
                    ' table's indexes, ERR_INDEX_NOT_EXIST a gap that is skipped, and any other
                    ' failure ends the call.
                    If MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST Then
                        Exit For
                    ElseIf MstrErrCode <> ERR_STATUS.ERR_INDEX_NOT_EXIST Then
                        Exit Function
                    End If
                Else

                    ' インデックスデータサイズ取得
                    If Not GetIndexFieldSize(strIdxName) Then Exit Function

                    ' インデックスデータサイズ取得（終端コード＋レコードサイズ）
                    lngWriteIdxDataSize = MlngIdxDataSize + 10 + 10 + 1

                    ' インデックスレコードの読み込み
                    fsrIndexData = New FileStream(MstrBriraRenPath & strIdxName & IDXDATA_EXT, _
                                                  FileMode.Open, _
                                                  FileAccess.ReadWrite)

                    fsrIndexData.Seek(0, SeekOrigin.Begin)
                    ReDim bytDataBuff(lngWriteIdxDataSize - 1)

                    ' Each record is patched in place: its position is mapped through mrgPosTable
                    ' and the stream steps back one record length to overwrite it. A position that
                    ' index 0 did not hold raises KeyNotFoundException and ends in ERR_SYSTEM.
                    Do Until fsrIndexData.Read(bytDataBuff, 0, bytDataBuff.Length) <> bytDataBuff.Length
                        strIdxData = DEF_Encoding.GetString(bytDataBuff).TrimEnd(vbNullChar)

                        ' テーブルデータ位置
                        lngOldPos = CLng(MidB(strIdxData, _
                                              MlngIdxDataSize + 1, _
                                              10))
                        ' テーブルデータサイズ
                        lngWriteDataSize = CLng(MidB(strIdxData, _
                                                     MlngIdxDataSize + 10 + 1, _
                                                     10))

                        strIdxData = MidB(strIdxData, _
                                          1, _
                                          MlngIdxDataSize) & _
                                          Format(mrgPosTable.Item(lngOldPos), "0000000000") & _
                                          Format(lngWriteDataSize, "0000000000") & vbCr
                        ' レコード位置に戻す
                        fsrIndexData.Seek(-lngWriteIdxDataSize, SeekOrigin.Current)
                        bytDataBuff = DEF_Encoding.GetBytes(strIdxData)
                        ' データ書き込み
                        fsrIndexData.Write(bytDataBuff, 0, bytDataBuff.Length)
                    Loop
                    fsrIndexData.Close()

                    ' インデックスソート
                    If Not IndexSortWrite(strIdxName, lngWriteIdxDataSize) Then Exit Function

                    ' ソートフラグをOFF
                    If Not MfnSetTableInfoFlag(VstrTableName, _
                                        shtIndex, _
                                        10, _
                                        "0") Then Exit Function
                End If

            Next

            MstrErrCode = ERR_STATUS.NO_ERR
            TableGarbageCollection = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        Finally
            ' テーブル排他制御解除
            If blnLockFileFlg = True Then
                ' The unlock call receives the result so far, and its return value becomes the
                ' method's result.
                TableGarbageCollection = MfnLockTableInfoFlagFinally(VstrTableName, _
                                                                        1, _
                                                                        False, TableGarbageCollection)
            End If

            If IsNothing(srTableData) = False Then
                srTableData.Close()
                srTableData.Dispose()
            End If
            If IsNothing(swrTableDataNew) = False Then
                swrTableDataNew.Close()
                swrTableDataNew.Dispose()
            End If
            If IsNothing(fsrIndexData) = False Then
                fsrIndexData.Close()
                fsrIndexData.Dispose()
            End If

            hasFieldName = Nothing
            hasFieldSize = Nothing
            hasKeyFlg = Nothing
            sortIdxData = Nothing

            ' Both temp files are removed on every exit; File.Delete does not throw for an absent
            ' file, so this is harmless after a successful move.
            File.Delete(MstrBriraRenPath & TBLDATA_TMP)
            File.Delete(MstrBriraRenPath & IDXDATA_TMP)

        End Try
    End Function

    ''' <summary>
    ''' データベース全体のガベージ・コレクション
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function GarbageCollection() As Boolean
        ' Compacts each table from TableNameGet in turn and stops at the first one that fails,
        ' leaving that table's MstrErrCode; tables finished before it stay compacted, each having
        ' been locked and released on its own.
        Dim lngTableCnt As Integer
        Dim strAllTable() As String = Nothing

        GarbageCollection = False
        Try
            Call MsbInit("GarbageCollection")

            ' テーブル名取得
            If Not TableNameGet(strAllTable) Then Exit Function

            ' 全テーブル
            For lngTableCnt = 0 To UBound(strAllTable)
                If Not TableGarbageCollection(strAllTable(lngTableCnt)) Then Exit Function
            Next

            MstrErrCode = ERR_STATUS.NO_ERR
            GarbageCollection = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try
    End Function

    ''' <summary>
    ''' インデックスのソート処理
    ''' </summary>
    ''' <param name="VstrTableName">テーブル名</param>
    ''' <param name="VshtIndexNumber">インデックス番号(0は全インデックス)</param>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function IndexSort(ByVal VstrTableName As String, _
                                  ByVal VshtIndexNumber As UShort, _
                                    Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
        ' Sorts one index only when its flag position 10 holds "1" and then clears that flag; with
        ' any other value it succeeds without touching the index file. The table lock is held
        ' throughout, and the Finally unlock call decides the returned value.
        Dim fsrIndexData As FileStream = Nothing
        Dim hasFieldName As New Hashtable
        Dim hasFieldSize As New Hashtable
        Dim hasKeyFlg As New Hashtable
        Dim strTblName As String = ""
        Dim strIdxName As String = ""
        Dim strFlags As String = ""
        Dim lngKeySize As Long
        Dim blnLockFileFlg As Boolean = False
        Dim lngWriteIdxDataSize As Long

        IndexSort = False
        Try
            ' テーブル排他制御
            If Not MfnLockTableInfoFlag(VstrTableName, 1, True) Then Exit Function
            blnLockFileFlg = True

            Call MsbInit("IndexSort")

            ' VblnConvertFlg is passed straight on to MfnCheckTableIndex; DataConvert sets it to
            ' True through DbIndexSort.
            If Not MfnCheckTableIndex(VstrTableName, _
                                VshtIndexNumber, _
                                strTblName, strIdxName, strFlags, VblnConvertFlg) Then Exit Function

            ' ソートフラグが立っていた場合処理実行
            If Mid(strFlags, 10, 1) = "1" Then
                ' フィールド情報取得
                If Not MfnGetFieldInfo(strTblName, hasFieldName, hasFieldSize, hasKeyFlg, lngKeySize) Then Exit Function

                ' インデックスデータサイズ取得
                If Not GetIndexFieldSize(strIdxName) Then Exit Function

                ' インデックスデータサイズ取得（終端コード＋レコードサイズ）
                lngWriteIdxDataSize = MlngIdxDataSize + 10 + 10 + 1

                ' インデックスソート
                If Not IndexSortWrite(strIdxName, lngWriteIdxDataSize) Then Exit Function

                ' ソートフラグをOFF
                If Not MfnSetTableInfoFlag(VstrTableName, _
                                    VshtIndexNumber, _
                                    10, _
                                    "0") Then Exit Function
            End If

            MstrErrCode = ERR_STATUS.NO_ERR
            IndexSort = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        Finally
            ' テーブル排他制御解除
            If blnLockFileFlg = True Then
                IndexSort = MfnLockTableInfoFlagFinally(VstrTableName, _
                                                           1, _
                                                           False, IndexSort)
            End If

            ' ファイルのクローズ
            If IsNothing(fsrIndexData) = False Then
                fsrIndexData.Close()
                fsrIndexData.Dispose()
            End If

            hasFieldName = Nothing
            hasFieldSize = Nothing
            hasKeyFlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' データベースの全インデックスのソート処理
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function DbIndexSort(Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
        ' For each table, sorts indexes 0, 1, 2 and so on through IndexSort, which locks the table
        ' again for every index number.
        Dim lngTableCnt As Integer
        Dim intIndex As Integer
        Dim strAllTable() As String = Nothing

        DbIndexSort = False
        Try
            Call MsbInit("DbIndexSort")

            ' テーブル名取得
            If Not TableNameGet(strAllTable) Then Exit Function

            ' 全テーブル
            For lngTableCnt = 0 To UBound(strAllTable)
                intIndex = -1
                Do
                    intIndex = intIndex + 1

                    ' The Do ends only on ERR_TABLE_NOT_EXIST or an abort, the same end-of-indexes
                    ' rule TableGarbageCollection uses; ERR_INDEX_NOT_EXIST just moves on to the
                    ' next number.
                    If Not IndexSort(strAllTable(lngTableCnt), intIndex, VblnConvertFlg) Then
                        If MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST Then
                            Exit Do
                        ElseIf MstrErrCode <> ERR_STATUS.ERR_INDEX_NOT_EXIST Then
                            Exit Function
                        End If
                    End If
                Loop
            Next

            MstrErrCode = ERR_STATUS.NO_ERR
            DbIndexSort = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        End Try
    End Function

    ''' <summary>
    ''' DBのデータ変換処理
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks></remarks>
    Public Function DataConvert() As Boolean
        ' Converts the database files one version step at a time, starting from the version stored
        ' in the table-name file header, until it reaches a version that needs no file change. It
        ' then holds the DB lock while rewriting the header's first 150 bytes with DBNAME,
        ' "V05.02.00" and the preserved 101-150 field.
        Dim bytBuff() As Byte
        Dim bytTblNmBuff() As Byte
        Dim charTableInfo(149) As Char
        Dim fsrTbl As FileStream = Nothing
        Dim fsrTblNew As FileStream = Nothing
        Dim i As Integer
        Dim sdcAccso As New SortedDictionary(Of String, Long)
        Dim sdcTotal As New SortedDictionary(Of String, Long)
        Dim srTable As StreamReader = Nothing
        Dim strBuff As String
        Dim strDataBaseName As String = ""
        Dim strDBName As String = ""
        Dim strGcRerv As String
        Dim strReadLine As String
        Dim strTableName As String = ""
        Dim swrTable As StreamWriter = Nothing
        Dim strVersion As String
        Dim charDbInfo(59) As Char
        Dim blnLockFileFlg As Boolean = False

        DataConvert = False
        Try
            Call MsbInit("DataConvert")
            ' A failed system check is accepted only when it reports ERR_DB_CONVERT; any other
            ' code ends the call unchanged.
            If MfnCheckDbSystem() = False Then
                If MstrErrCode <> ERR_STATUS.ERR_DB_CONVERT Then
                    Exit Function
                End If
            End If

            strBuff = ""

            ' テーブルファイル
            bytTblNmBuff = New Byte(159) {}
            fsrTbl = New FileStream(MstrBriraRenPath & TBLNM, _
                                    FileMode.Open, _
                                    FileAccess.Read, _
                                    FileShare.ReadWrite)
            fsrTbl.Read(bytTblNmBuff, 0, bytTblNmBuff.Length)
            '文字列に変換
            strBuff = DEF_Encoding.GetString(bytTblNmBuff).TrimEnd(vbNullChar)
            fsrTbl.Close()

            ' バージョン情報
            strVersion = Trim(MidB(strBuff, 51, 50))
            strGcRerv = MidB(strBuff, 101, 50)
            strDBName = MidB(strBuff, 151, 10)

            ' Each conversion Case sets strVersion to the next version so the Do runs the
            ' following Case; the newer versions only take the DB lock and leave the loop, and an
            ' unknown version fails with ERR_DB_TYPE.
            Do
                Select Case strVersion

                        'テーブル削除したテーブルに初期文字列を埋める
                    Case DBVERSION_040200
                        Try
                            ' The whole file, header included, is read in 150-character blocks,
                            ' each cut to 150 bytes and given a flag suffix, into a temp file that
                            ' then replaces the original.
                            srTable = New StreamReader(MstrBriraRenPath & TBLNM, DEF_Encoding)
                            swrTable = New StreamWriter(MstrBriraRenPath & TBLNM_TMP, True, DEF_Encoding)

                            i = 0
                            Do Until srTable.EndOfStream
                                srTable.ReadBlock(charTableInfo, 0, charTableInfo.Length)

                                '文字列に変換
                                strReadLine = New String(charTableInfo)
                                ' テーブルの読み込み
                                strReadLine = MidB(strReadLine, 1, 150)

                                ' Every table record gets TABLE_INFO_SORT, whose tenth character
                                ' is "1", the value IndexSort tests at flag position 10, so every
                                ' index is re-sorted on its first read. The header
                                ' gets ten blanks instead.
                                If i > 0 Then
                                    ' テーブル数チェック
                                    strReadLine = strReadLine & TABLE_INFO_SORT
                                Else
                                    strReadLine = strReadLine & TABLE_INFO_CLEAR
                                End If
                                ' テーブル情報書き込み
                                swrTable.Write(strReadLine, 0, strReadLine.Length)
                                i = i + 1
                            Loop

                            ' Both streams are closed before the swap so the files are free to
                            ' delete and move.
                            swrTable.Close()
                            srTable.Close()
                            File.Delete(MstrBriraRenPath & TBLNM)
                            File.Move(MstrBriraRenPath & TBLNM_TMP, _
                                      MstrBriraRenPath & TBLNM)

                            ' 全インデックステーブルソート
                            ' Before the header is stamped the sort can only report ERR_DB_CONVERT,
                            ' which leaves the sort to the flags set above.
                            If Not DbIndexSort(True) AndAlso MstrErrCode <> ERR_STATUS.ERR_DB_CONVERT Then
                                Exit Try
                            End If

                            MstrErrCode = ERR_STATUS.NO_ERR
                        Catch ex As Exception
                            MstrErrCode = ERR_STATUS.ERR_SYSTEM
                            MstrExErr = ex
                        End Try

                        ' The Catch above only records the error, so this check is what stops the
                        ' chain after a failed step.
                        If MstrErrCode <> ERR_STATUS.NO_ERR Then
                            Exit Function
                        End If

                        strVersion = DBVERSION_050000

                    Case DBVERSION_050000
                        ' テーブルファイルの変更
                        Try
                            fsrTbl = New FileStream(MstrBriraRenPath & TBLNM, _
                                                    FileMode.Open, _
                                                    FileAccess.ReadWrite)
                            ' テーブル名位置をシーク
                            fsrTbl.Seek(0, SeekOrigin.Begin)

                            ' テーブルファイル読み込み
                            fsrTbl.Read(bytTblNmBuff, 0, bytTblNmBuff.Length)

                            '文字列に変換
                            strBuff = DEF_Encoding.GetString(bytTblNmBuff).TrimEnd(vbNullChar)
                            ' The first 150 bytes are kept and ten "0" characters replace the
                            ' 10-byte field at 151-160 before the 160 bytes are written back.
                            strBuff = MidB(strBuff, 1, 150) & "0000000000"

                            'バイト配列に変換
                            bytBuff = DEF_Encoding.GetBytes(strBuff)

                            ' レコードシークを先頭へ
                            fsrTbl.Seek(0, SeekOrigin.Begin)
                            ' 書き込み
                            fsrTbl.Write(bytBuff, 0, bytBuff.Length)
                            ' クローズ
                            fsrTbl.Close()

                            MstrErrCode = ERR_STATUS.NO_ERR
                        Catch ex As Exception
                            MstrErrCode = ERR_STATUS.ERR_SYSTEM
                            MstrExErr = ex
                        End Try
                        ' As in the previous step, the inner Catch only records the error, so this
                        ' check ends the chain.
                        If MstrErrCode <> ERR_STATUS.NO_ERR Then
                            Exit Function
                        End If

                        strVersion = DBVERSION_050100

                    Case DBVERSION_050100
                        ' From here on no file change is needed; taking the DB lock makes the
                        ' header rewrite below run under it, and Finally releases it.
                        If Not MfnLockDbInfoFlag(DBINF_IO_FLAG.INPUT_AND_LOCK, True) Then
                            Exit Function
                        End If
                        blnLockFileFlg = True
                        Exit Do

                    Case DBVERSION_050101
                        If Not MfnLockDbInfoFlag(DBINF_IO_FLAG.INPUT_AND_LOCK, True) Then
                            Exit Function
                        End If
                        blnLockFileFlg = True
                        Exit Do

                    Case "V05.02.00"
                        If Not MfnLockDbInfoFlag(DBINF_IO_FLAG.INPUT_AND_LOCK, True) Then
                            Exit Function
                        End If
                        blnLockFileFlg = True

                        Exit Do

                    Case Else
                        ' データベースシシテム異常
                        MstrErrCode = ERR_STATUS.ERR_DB_TYPE
                        Exit Function
                End Select
            Loop

            ' Only 150 bytes are written back, so bytes from 151 on, including the field set in
            ' the DBVERSION_050000 step, stay as they are. strGcRerv carries the old 101-150 field
            ' over unchanged. FileShare.None makes the open fail with ERR_SYSTEM while any other
            ' stream holds the file.
            strBuff = MidB(DBNAME & Space(50), 1, 50) & _
                            MidB("V05.02.00" & Space(50), 1, 50) & _
                            strGcRerv
            'バイト配列に変換
            bytBuff = DEF_Encoding.GetBytes(strBuff)

            ' バッファの内容をファイルに書き込む
            fsrTbl = New FileStream(MstrBriraRenPath & TBLNM, _
                                      FileMode.Open, _
                                      FileAccess.Write, _
                                      FileShare.None)
            ' レコードシークを先頭へ
            fsrTbl.Seek(0, SeekOrigin.Begin)
            ' 書き込み
            fsrTbl.Write(bytBuff, 0, bytBuff.Length)

            ' クローズ
            fsrTbl.Close()

            MstrErrCode = ERR_STATUS.NO_ERR
            DataConvert = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = ex
        Finally
            If blnLockFileFlg = True Then
                ' As in the table methods, the unlock call receives the result so far and returns
                ' the final one.
                DataConvert = MfnLockDbInfoFlagFinally(DBINF_IO_FLAG.INPUT_AND_LOCK, _
                                                           False, DataConvert)
            End If

            If IsNothing(srTable) = False Then
                srTable.Close()
                srTable.Dispose()
            End If
            If IsNothing(swrTable) = False Then
                swrTable.Close()
                swrTable.Dispose()
            End If
            If IsNothing(fsrTblNew) = False Then
                fsrTblNew.Close()
                fsrTblNew.Dispose()
            End If
            If IsNothing(fsrTbl) = False Then
                fsrTbl.Close()
                fsrTbl.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' 文字列比較順(バイナリ順)
''' </summary>
''' <remarks></remarks>
Public Class clsStrComparer
    Implements IComparer

    ''' <summary>
    ''' Gives a non-generic IComparer that orders values by StrComp on their CStr forms, returning
    ''' -1, 0 or 1, so numbers compare as text: 10 sorts before 9.
    ''' </summary>
    Public Function Compare(ByVal X As Object, ByVal Y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim strX As String
        Dim strY As String

        strX = CStr(X)
        strY = CStr(Y)

        Return StrComp(strX, strY)
    End Function
End Class
