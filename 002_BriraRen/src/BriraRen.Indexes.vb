' Adds and removes secondary indexes of a table kept in flat files under MstrBriraRenPath. Both
' methods raise the database lock flag first. They then rewrite the table catalog TBLNM through a
' temporary copy in fixed 160-byte rows and swap the copy in. In Finally they lower the flag,
' close their streams and delete the temporaries. TableAddIndex then writes the new index's item
' file and builds its data file: it walks index 0's entries, reads and decompresses each table
' record, and sorts the extracted keys. TableDelIndex blanks the index's catalog slot and deletes
' its item and data files.
Imports System.IO
Imports System.Text

Partial Public Class BriraRen
    Implements IDisposable

    '-------------------------------------------------------------------------------
    '　機能：設計書．フォルダ構成．テーブルインデックスファイル（アイテムファイル）
    'ファイル名：[テーブル名+インデックス番号].adii
    'インデックス番号：２桁
    '項目名：５０バイト＋項目バイト数：１０バイトより構成
    '　備考：
    '-------------------------------------------------------------------------------
    'テーブル
    'テーブル
    'インデックス

    '-----------------------------------------------------------------------
    '　機能：インデックスの追加
    '　引数：VstrTableName     ：テーブル名
    '      ：VshtIndexNumber  ：インデックス番号
    '      ：VstcIndexFieldInfo()：インデックス構成項目
    '　戻値：BOOLEAN      　    ：TRUE
    '　備考：
    '　作成：
    '　更新：2010/10/15  メモリー使用率削減
    '-----------------------------------------------------------------------
    Public Function TableAddIndex(ByVal VstrTableName As String, ByVal VshtIndexNumber As UShort,
                                  ByVal VstcIndexFieldInfo() As FieldInfo) As Boolean
        ' The method returns Rtn, which becomes True only after the catalog row, item file and
        ' sorted data file are all written. The function-name variable TableAddIndex serves only
        ' as a flag that the new catalog row was placed.
        Dim Rtn As Boolean                      'Return Code
        Dim fs As FileStream = Nothing
        Dim rs1 As FileStream = Nothing
        Dim stmInput1 As FileStream = Nothing
        Dim intWrk As Integer
        Dim strWrk As String
        Dim strFiledName As String

        Dim strTableName As String              'Tableデータファイル名
        Dim strldxItemRecord As String          'インデックスアイテムレコード
        Dim lngldxDataLen As Long               'データレングース
        Dim lngDataPosition As Long             'データ位置
        Dim cIniFName As String = ""            'Tableデータファイル名
        Dim cIniLName As String = ""            'インデックス項目ファイル名
        Dim cIniDName As String = ""            'インデックスインデックスファイル名
        Dim arrldxIndexData() As String         'インデックスデータ配列
        Dim strldxFName As String
        Dim dicIndex As New Hashtable           'ディクショナリー
        Dim dicField As New Hashtable           'ディクショナリー
        Dim dicLength As New Hashtable          'ディクショナリー
        Dim intIdxCount As Integer
        Dim lngIdxCount As Long                 'インデックスデータ数
        Dim bytDataRecord As Byte()        '読込バッファー
        Dim strDataRecord As String        '読込バッファー
        Dim bolFlagOn As Boolean = False        'テーブルロックのフラグ
        Dim bolFlag As Boolean  'TBLNM ロック
        Dim lngTblLen As Long
        Dim lngPos As Long                      'ｲﾝﾃﾞｯｸｽﾃﾞｰﾀ位置
        Dim lngLen As Long
        Dim i As Integer
        Dim strDataRecord0 As String            'タブルレコード
        Dim strKeyData As String                'キーデータ
        ' Each colIndexPos key is the key bytes followed by the 10-digit record position, so equal
        ' keys from different records stay distinct and sort by position. colIndexLen maps that
        ' position to the record's stored length.
        Dim colIndexPos As New Generic.SortedList(Of String, Long)
        Dim colIndexLen As New Generic.SortedList(Of Long, Long)
        Dim stmOutputTmp1 As StreamWriter = Nothing
        Dim bolComp As Boolean

        '-----　固定長　---------------------------------------------------------
        Dim bytTblName(149) As Char             'テーブル定義
        Dim bytNew(149) As Char                 '追加するインデックス
        Dim bytIdxItm(59) As Char               'アイテム定義(アイテムファイル)
        Dim bytBufferKey(59) As Byte            'アイテム定義(キー項目:一時項目バッファー)
        '-----------------------------------------------------------------------

        Rtn = False
        Try
            MsbInit("TableAddIndex")
            'システムエラーチェック
            If Not MfnCheckDbSystem() Then
                Exit Try
            End If
            'テーブルロックのチェック処理を追加します"
            If Not MfnLockDbInfoFlag(1, True) Then
                Exit Try
            End If
            bolFlagOn = True
            'ＴBLNM　ファイル作成
            strTableName = MidB(Trim(VstrTableName) & Space(50), 1, 50)                         'Tableデータファイル名
            strldxFName = MidB(Trim(VstrTableName) & Space(50), 1, 50)                         'インデックスアイテムファイル(adii)"
            strldxItemRecord = MidB(Space(50), 1, 50)                      'インデックスアイテムレコード
            bolFlag = False
            ' TBLNM is read in 160-byte rows, and the loop stops at the first short read, so a
            ' trailing partial row is not copied.
            ReDim bytDataRecord(159)                                   '(5.1.0)
            fs = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)  '(5.1.0)
            stmOutputTmp1 = New StreamWriter(MstrBriraRenPath & TBLNM_TMP, True, DEF_Encoding) '(5.1.0)

            bolComp = False
            Do Until fs.Read(bytDataRecord, 0, bytDataRecord.Length) <> bytDataRecord.Length     '(5.1.0)
                Dim Ritch As String = DEF_Encoding.GetString(bytDataRecord)
                strDataRecord0 = Ritch.TrimEnd(ControlChars.NullChar)
                bytTblName = strDataRecord0.ToCharArray
                ' The first row is a header and is copied unchanged.
                If bolFlag = False Then
                    stmOutputTmp1.Write(bytTblName, 0, bytTblName.Length) '(5.1.0)
                    bolFlag = True
                Else
                    ' intIdxCount counts this table's catalog rows seen so far, so it equals the
                    ' index number of the current row.
                    If MidB(strDataRecord0, 1, 50) = strTableName Then
                        ' An existing blank slot at the requested number is reused in place. Its
                        ' index name becomes the table name plus two digits, e.g. "ORDERS" with
                        ' number 3 gives "ORDERS03" padded to 50.
                        If Trim(MidB(strDataRecord0, 101, 50)) = "" And intIdxCount = VshtIndexNumber Then
                            strldxItemRecord = MidB(Trim(VstrTableName) & Format(intIdxCount, "00") & Space(50), 1, 50)
                            strDataRecord0 = strTableName & strldxFName & strldxItemRecord & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                            bytTblName = strDataRecord0.ToCharArray
                            bolComp = False
                            TableAddIndex = True
                        Else
                            ' bolComp means this table's rows have been seen but the new row is
                            ' not yet placed. It is resolved at the next table's first row or at
                            ' end of file.
                            bolComp = True
                        End If
                        intIdxCount = intIdxCount + 1
                    Else
                        If bolComp = True Then
                            ' When the requested number lies past the existing rows, blank-slot
                            ' rows are written for the gap, since strldxItemRecord is still 50
                            ' spaces here. E.g. with rows 0 and 1 and number 4, the loop writes
                            ' slots 2 and 3 and leaves intIdxCount at 4, so the block below writes
                            ' the new row.
                            If intIdxCount < VshtIndexNumber Then
                                strDataRecord0 = strTableName & strldxFName & strldxItemRecord & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                                bytNew = strDataRecord0.ToCharArray
                                For intIdxCount = intIdxCount To VshtIndexNumber - 1
                                    stmOutputTmp1.Write(bytNew, 0, bytNew.Length) '(5.1.0)
                                Next intIdxCount
                            End If

                            If intIdxCount = VshtIndexNumber Then
                                strldxItemRecord = MidB(Trim(VstrTableName) & Format(intIdxCount, "00") & Space(50), 1, 50)
                                strDataRecord0 = strTableName & strldxFName & strldxItemRecord & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                                bytNew = strDataRecord0.ToCharArray
                                stmOutputTmp1.Write(bytNew, 0, bytNew.Length) '(5.1.0)
                                bolComp = False
                                TableAddIndex = True
                            End If
                        End If
                    End If
                    ' The current row is copied after any inserted rows. It is either another
                    ' table's row or this table's row, possibly replaced. This keeps the table's
                    ' rows contiguous.
                    stmOutputTmp1.Write(bytTblName, 0, bytTblName.Length) '(5.1.0)
                End If
            Loop
            ' This repeats the padding and insert for the case where the table's rows are last in
            ' TBLNM and no following row triggered them.
            If bolComp = True And TableAddIndex = False Then
                If intIdxCount < VshtIndexNumber Then
                    strDataRecord0 = strTableName & strldxFName & strldxItemRecord & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                    bytNew = strDataRecord0.ToCharArray
                    For intIdxCount = intIdxCount To VshtIndexNumber - 1
                        stmOutputTmp1.Write(bytNew, 0, bytTblName.Length) '(5.1.0)
                    Next intIdxCount
                End If

                If intIdxCount = VshtIndexNumber Then
                    strldxItemRecord = MidB(Trim(VstrTableName) & Format(intIdxCount, "00") & Space(50), 1, 50)
                    strDataRecord0 = strTableName & strldxFName & strldxItemRecord & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                    bytNew = strDataRecord0.ToCharArray
                    stmOutputTmp1.Write(bytNew, 0, bytTblName.Length) '(5.1.0)
                    TableAddIndex = True
                End If
            End If
            fs.Close()
            stmOutputTmp1.Close()
            ' If nothing was placed and no row for the table was seen, the table is missing.
            ' Otherwise the requested number is taken, because its slot is non-blank or lies
            ' inside the existing rows.
            If TableAddIndex = False Then
                If intIdxCount = 0 Then
                    MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST '2012/11/26 Conv
                Else
                    MstrErrCode = ERR_STATUS.ERR_INDEX_EXIST '2012/11/26 Conv
                End If
                IO.File.Delete(MstrBriraRenPath & TBLNM_TMP)
                Exit Try
            End If
            ' The catalog is replaced by a delete followed by a move, so TBLNM does not exist
            ' between the two calls.
            IO.File.Delete(MstrBriraRenPath & TBLNM)
            IO.File.Move(MstrBriraRenPath & TBLNM_TMP, MstrBriraRenPath & TBLNM)
            strldxItemRecord = Trim(strldxItemRecord)
            'インデックスアイテムファイル作成(adii)"
            If Not IO.File.Exists(MstrBriraRenPath & strldxItemRecord & IDXITEM_EXT) Then
                fs = IO.File.Create(MstrBriraRenPath & strldxItemRecord & IDXITEM_EXT)
                If Not IsNothing(fs) Then
                    fs.Close()
                End If
                stmOutputTmp1 = New StreamWriter(MstrBriraRenPath & strldxItemRecord & IDXITEM_EXT, True, DEF_Encoding)
                'テーブル構成項目定義数の設定
                For intWrk = 0 To UBound(VstcIndexFieldInfo)
                    'フィールド名の設定
                    strFiledName = MidB(VstcIndexFieldInfo(intWrk).strFiledName & Space(50), 1, 50)
                    ' Item file rows are 60 bytes: name padded to 50 plus a 10-digit size.
                    ' For example, "CODE" with size 8 gives "CODE" + 46 spaces + "0000000008".
                    strWrk = Format(VstcIndexFieldInfo(intWrk).lngSize, "0000000000")        'フィールドサイズ
                    strDataRecord0 = strFiledName & strWrk
                    bytIdxItm = strDataRecord0.ToCharArray
                    stmOutputTmp1.Write(bytIdxItm, 0, bytIdxItm.Length)
                Next
                stmOutputTmp1.Close()
            End If

            'インデックスデータファイル作成(adid)"
            If Not IO.File.Exists(MstrBriraRenPath & strldxItemRecord & IDXDATA_EXT) Then
                fs = IO.File.Create(MstrBriraRenPath & strldxItemRecord & IDXDATA_EXT)
                If Not IsNothing(fs) Then
                    fs.Close()
                End If
                stmOutputTmp1.Close()
            End If

            'インデックス番号の設定
            If Not MfnCheckTableIndex(VstrTableName, 0, cIniFName, cIniLName, cIniDName, False) Then
                Exit Try
            End If
            ' dicField gives each field's zero-based offset inside a decompressed record, which is
            ' why one is added when key bytes are cut below.
            If Not MfnGetFieldInfo(cIniFName, dicField, dicIndex, dicLength, lngTblLen) Then
                Exit Try
            End If
            lngldxDataLen = 0                         'データレングス
            stmInput1 = New FileStream(MstrBriraRenPath & cIniLName & IDXITEM_EXT, FileMode.Open, FileAccess.Read)
            ' Index 0's key length is the sum of the 10-digit sizes at positions 51-60 of its
            ' 60-byte item rows.
            Do Until stmInput1.Read(bytBufferKey, 0, bytBufferKey.Length) <> bytBufferKey.Length
                strDataRecord0 = DEF_Encoding.GetString(bytBufferKey)
                'レコードレングスの設定
                lngldxDataLen = lngldxDataLen + CLng(MidB(strDataRecord0, 51, 10))
            Loop
            stmInput1.Close()

            lngDataPosition = 0
            arrldxIndexData = Nothing
            'データレングス
            lngTblLen = lngldxDataLen + 10 + 10 + 1

            rs1 = New FileStream(MstrBriraRenPath & cIniLName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
            ' The row count is the data file's length divided by that row size.
            lngIdxCount = rs1.Seek(0, SeekOrigin.End) / lngTblLen
            rs1.Seek(0, SeekOrigin.Begin)
            ReDim arrldxIndexData(lngIdxCount - 1)

            ReDim bytDataRecord(lngTblLen - 1)
            Do Until rs1.Read(bytDataRecord, 0, bytDataRecord.Length) <> bytDataRecord.Length
                Dim Ritch As String = DEF_Encoding.GetString(bytDataRecord)
                strDataRecord0 = Ritch.TrimEnd(ControlChars.NullChar)
                ' Only null characters are trimmed, so the CR stays and this takes the 20
                ' positions just before it: position, then length. E.g. a 33-byte row gives start
                ' 33-1-10-10+1 = 13, covering positions 13 to 32.
                arrldxIndexData(lngDataPosition) = MidB(strDataRecord0, LenB(strDataRecord0) - 1 - 10 - 10 + 1, 20)
                lngDataPosition = lngDataPosition + 1
            Loop
            rs1.Close()

            'テーブルインデックス(adti)の設定     '(5.0.0)
            If Not MfnCheckTableIndex(VstrTableName, VshtIndexNumber, cIniFName, cIniLName, cIniDName, False) Then
                Exit Try
            End If

            'テーブルデータファイルオープン
            rs1 = New FileStream(MstrBriraRenPath & cIniFName & TBLDATA_EXT, FileMode.Open, FileAccess.Read)
            ' Records are visited in index 0's order. Each one is read at its stored position with
            ' its stored length, then decompressed before its key is cut.
            For lngRec As Long = 0 To lngDataPosition - 1

                'バッファーのﾚｲｱｳﾄの設定
                lngTblLen = CLng(MidB(arrldxIndexData(lngRec), LenB(arrldxIndexData(lngRec)) - 10 + 1, 10))
                lngPos = CLng(MidB(arrldxIndexData(lngRec), 1, 10))

                'データバッファーのﾚｲｱｳﾄの設定
                ReDim bytDataRecord(lngTblLen - 1)

                'データバッファーの設定
                rs1.Seek(lngPos, SeekOrigin.Begin)
                rs1.Read(bytDataRecord, 0, bytDataRecord.Length)

                'データテータバッファーの設定
                strDataRecord = ""
                If Not MfnDecompressData(bytDataRecord, strDataRecord) Then
                    Exit Try
                End If

                'ｷｰﾃﾞｰﾀの設定
                strKeyData = ""
                For i = 0 To UBound(VstcIndexFieldInfo)
                    strFiledName = Trim(MidB(VstcIndexFieldInfo(i).strFiledName & Space(50), 1, 50))
                    lngLen = VstcIndexFieldInfo(i).lngSize
                    ' Fields are taken in the order of VstcIndexFieldInfo, which also sets their
                    ' precedence in the sorted key.
                    strKeyData = strKeyData & MidB(strDataRecord, dicField(strFiledName) + 1, lngLen)
                Next i
                ' SortedList.Add throws on a duplicate key, which would end in the Catch as
                ' ERR_SYSTEM. Appending the position keeps keys unique as long as positions
                ' differ.
                colIndexPos.Add(strKeyData & Format(lngPos, "0000000000"), lngPos)
                colIndexLen.Add(lngPos, CLng(bytDataRecord.Length))
            Next
            rs1.Close()

            stmOutputTmp1 = New StreamWriter(MstrBriraRenPath & IDXDATA_TMP, True, DEF_Encoding)
            ' Rows are written in ascending key order. Each key already carries the position and
            ' is followed by the length from colIndexLen and a CR, giving the same row shape as
            ' index 0.
            For lngKey As Long = 0 To colIndexPos.LongCount - 1
                strKeyData = colIndexPos.Keys.Item(lngKey)
                strDataRecord0 = strKeyData & Format(colIndexLen(colIndexPos.Item(strKeyData)), "0000000000") & vbCr
                stmOutputTmp1.Write(strDataRecord0)
            Next
            stmOutputTmp1.Close()

            ' The new index's data file, created empty above, is replaced by the sorted temporary.
            IO.File.Delete(MstrBriraRenPath & cIniLName & IDXDATA_EXT)
            IO.File.Move(MstrBriraRenPath & IDXDATA_TMP, MstrBriraRenPath & cIniLName & IDXDATA_EXT)
            MstrErrCode = ERR_STATUS.NO_ERR
            Rtn = True
        Catch Exp As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = Exp
        Finally
            ' MfnLockDbInfoFlagFinally's result replaces Rtn, so it decides what the method
            ' returns.
            If bolFlagOn = True Then
                Rtn = MfnLockDbInfoFlagFinally(1, False, Rtn)         'テーブルロックのフラグを落とす処理を追加 '(5.0.0)
            End If
            '例外処理が発生する場合であっても、確実にファイルロックを解除する
            '該当処理でFinallyからReturnさせない
            If Not IsNothing(fs) Then
                fs.Close()
                fs.Dispose()
            End If
            If Not IsNothing(rs1) Then
                rs1.Close()
                rs1.Dispose()
            End If
            If Not IsNothing(stmInput1) Then
                stmInput1.Close()
                stmInput1.Dispose()
            End If
            If Not IsNothing(stmOutputTmp1) Then
                stmOutputTmp1.Close()
                stmOutputTmp1.Dispose()
            End If

            dicIndex = Nothing
            dicField = Nothing
            dicLength = Nothing
            colIndexPos = Nothing
            colIndexLen = Nothing

            ' Both temporaries are deleted on every path; on success the catalog temporary has
            ' already been moved into place.
            IO.File.Delete(MstrBriraRenPath & TBLNM_TMP)
            IO.File.Delete(MstrBriraRenPath & IDXDATA_TMP)
        End Try
        Return Rtn
    End Function

    '-----------------------------------------------------------------------
    '　機能：インデックスの削除
    '  引数：VstrTableName     ：テーブル名
    '      ：VshtIndexNumber  ：インデックス番号
    '　戻値：DBの種類         　：Ture/False
    '　備考：
    '  作成：2005/06/16
    '　更新　2009/01/06 "テーブルロックのチェック処理を追加します" "No.4"
    '　更新：2010/09/15　      　：メモリー使用率削減
    '-----------------------------------------------------------------------
    Public Function TableDelIndex(ByVal VstrTableName As String, ByVal VshtIndexNumber As UShort) As Boolean
        ' The method returns True when the slot at VshtIndexNumber held an index, the catalog was
        ' rewritten with that slot blank, and the index's item and data files were deleted where
        ' present.
        Dim Rtn As Boolean                      'Return Code
        Dim rs1 As FileStream = Nothing
        Dim i As Integer                        'Counter
        Dim j As Integer                        'Counter
        Dim strTableName As String              'Tableデータファイル名
        Dim strTable As String                  'Tableデータファイル名
        Dim strldxFName As String
        Dim stmOutputTmp1 As StreamWriter = Nothing
        Dim bolFlagOn As Boolean = False        'テーブルロックのフラグ
        Dim bolFlag As Boolean

        '-----　固定長　---------------------------------------------------------
        Dim bytTblNameHead() As Byte            'テーブルヘッダー
        Dim bytTblName(149) As Char             'テーブル定義
        Dim bytNew(149) As Char                 '保留するインデックス
        '-----------------------------------------------------------------------
        Rtn = False
        Try
            MsbInit("TableDelIndex")

            'システムエラーチェック
            If Not MfnCheckDbSystem() Then
                Exit Try
            End If

            'テーブルロックのチェック処理を追加します"
            If Not MfnLockDbInfoFlag(1, True) Then                 'テーブルロックのフラグをあげる処理を追加 '(5.0.0)
                Exit Try
            End If
            bolFlagOn = True
            ' Index number 0 cannot be removed, because TableAddIndex builds every other index
            ' from its entries.
            If VshtIndexNumber <= 0 Then
                MstrErrCode = ERR_STATUS.ERR_INDEX_NOT_DELETE '2012/11/26 Conv
                Exit Try
            End If

            strTableName = MidB(Trim(VstrTableName) & Space(50), 1, 50)

            '削除するインデックスファイル名称の設定
            strldxFName = ""

            'テーブルインデックス(TBLNM)
            bolFlag = False
            ' The catalog uses the same 160-byte row layout as in TableAddIndex, and its first row
            ' is a header copied unchanged.
            ReDim bytTblNameHead(159)                                   '(5.1.0)
            rs1 = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)    '(5.1.0)
            stmOutputTmp1 = New StreamWriter(MstrBriraRenPath & TBLNM_TMP, True, DEF_Encoding)  '(5.1.0)
            Dim bolIndexExist As Boolean = False
            ' intIdxCount2 counts blank-slot rows of the current table that are held back. They
            ' are written later as copies of bytNew, the latest held row.
            Dim intIdxCount2 As Integer = 0
            Dim intIdxNo As Integer = 0
            Do Until rs1.Read(bytTblNameHead, 0, bytTblNameHead.Length) <> bytTblNameHead.Length        '(5.1.0)
                Dim Ritch As String = DEF_Encoding.GetString(bytTblNameHead)
                strTable = Ritch.TrimEnd(ControlChars.NullChar)
                bytTblName = strTable.ToCharArray

                If bolFlag = False Then
                    stmOutputTmp1.Write(bytTblName, 0, bytTblName.Length) '(5.1.0)
                    bolFlag = True
                Else
                    'テーブル名　(0->50)
                    'テーブル構成情報数
                    If MidB(strTable, 1, 50) = strTableName Then
                        'ファイル名()
                        'インデックス数
                        If intIdxNo = VshtIndexNumber AndAlso Trim(MidB(strTable, 101, 50)) <> "" Then
                            strldxFName = MidB(strTable, 101, 50)
                            strTable = MidB(strTable, 1, 100) & Space(50) & "0000000000" 'インデックス名                       'インデックスアイテムレコード
                            bytNew = strTable.ToCharArray
                            bolIndexExist = True
                            intIdxCount2 = intIdxCount2 + 1
                        Else
                            If Trim(MidB(strTable, 101, 50)) = "" Then
                                bytNew = strTable.ToCharArray
                                intIdxCount2 = intIdxCount2 + 1
                            Else
                                ' A non-blank row of the same table first flushes the held blank
                                ' rows, so the rows keep their order and slot numbers.
                                For i = 0 To intIdxCount2 - 1
                                    stmOutputTmp1.Write(bytNew, 0, bytNew.Length) '(5.1.0)
                                Next
                                intIdxCount2 = 0
                            End If
                        End If
                        intIdxNo = intIdxNo + 1
                    ElseIf intIdxCount2 > 0 Then
                        For j = 0 To intIdxCount2 - 1
                            stmOutputTmp1.Write(bytNew, 0, bytNew.Length) '(5.1.0)
                        Next
                        intIdxCount2 = 0
                    End If
                    ' The current row is written only when nothing is held. Rows still held when
                    ' the file ends are never written, so blank slots at the end of the last table
                    ' in TBLNM are dropped.
                    If intIdxCount2 = 0 Then
                        stmOutputTmp1.Write(bytTblName, 0, bytTblName.Length) '(5.1.0)
                    End If

                End If

            Loop
            rs1.Close()
            stmOutputTmp1.Close()

            ' Reached when no non-blank slot of this table matched the requested number.
            If bolIndexExist = False Then
                MstrErrCode = ERR_STATUS.ERR_INDEX_NOT_EXIST '2012/11/26 Conv
                IO.File.Delete(MstrBriraRenPath & TBLNM_TMP)
                Exit Try
            End If
            IO.File.Delete(MstrBriraRenPath & TBLNM)
            IO.File.Move(MstrBriraRenPath & TBLNM_TMP, MstrBriraRenPath & TBLNM)
            strldxFName = Trim(strldxFName)
            ' The item and data files are found through the index name taken from the blanked
            ' slot.
            If IO.File.Exists(MstrBriraRenPath & strldxFName & IDXITEM_EXT) Then
                IO.File.Delete(MstrBriraRenPath & strldxFName & IDXITEM_EXT)
            End If
            If IO.File.Exists(MstrBriraRenPath & strldxFName & IDXDATA_EXT) Then
                IO.File.Delete(MstrBriraRenPath & strldxFName & IDXDATA_EXT)
            End If
            MstrErrCode = ERR_STATUS.NO_ERR
            Rtn = True
        Catch Exp As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM
            MstrExErr = Exp
        Finally
            ' The lock flag is lowered only if this call raised it, and the result replaces Rtn.
            If bolFlagOn = True Then
                Rtn = MfnLockDbInfoFlagFinally(1, False, Rtn)         'テーブルロックのフラグを落とす処理を追加 '(5.0.0)
            End If

            '例外処理が発生する場合であっても、確実にファイルロックを解除する
            '該当処理でFinallyからReturnさせない
            If Not IsNothing(rs1) Then
                rs1.Close()
                rs1.Dispose()
            End If
            If Not IsNothing(stmOutputTmp1) Then
                stmOutputTmp1.Close()
                stmOutputTmp1.Dispose()
            End If

            '***************************************
            'テンポラリファイル
            IO.File.Delete(MstrBriraRenPath & TBLNM_TMP)
        End Try
        Return Rtn
    End Function

End Class
