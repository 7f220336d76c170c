' These helpers read the fixed-width table, field and index definition files under
' MstrBriraRenPath. They build index keys from data records, search sorted index data files by
' bisection, sort those files in place, and Deflate-compress or expand payloads. GetIndexFieldInfo
' fills shared members (MlngIdxDataSize, MsdcIndexPosLen, MarlIndexItem) that
' MakeSearchIndexFieldInfo and CompIndexString read later, so it must run for the right index
' first. SearchIndexRead calls CompIndexString once for each record it probes and expects the
' index data file to be in ascending key order. The Boolean helpers catch exceptions, store
' ERR_SYSTEM in MstrErrCode and the exception in MstrExErr, and return False instead of throwing.
Imports System.IO
Imports System.Text
Imports System.IO.Compression

Partial Public Class BriraRen
    Implements IDisposable

    '***********************************************************
    '* Name       :MfnGetTableInfoFlag
    '* Content    :テーブル情報を取得する
    '***********************************************************
    Private Function MfnGetTableInfoFlag(ByVal VstrTableName As String, _
                             ByVal VshtIndexNumber As UShort, _
                             ByRef RstrTableFlag As String) As Boolean
        ' Scans the 160-byte records of TBLNM after the first one and counts the records whose
        ' positions 1-50 hold the table name. At the VshtIndexNumber-th match (counted from 0) it
        ' builds a 10-character flag. The flag is positions 151-152 and 153-159 of the first
        ' match, followed by position 160 of that match. Example: with index number 1 and matches
        ' at records 3 and 5, positions 151-159 come from record 3 and position 160 from record 5.
        Dim LenLines As Long                            'レコード長
        ' Counts matching records; it is not a byte position.
        Dim ptrDataFile As Integer                      'ファイルポインタ
        Dim ReadBuff As Byte()                          '読込用
        Dim ptrDataFileStream As FileStream = Nothing    'ファイルストリーム

        Dim blnEndFlag As Boolean       'ファイル終了フラグ：FALSE　未終了　TURE 終了
        Dim strWriteBuf As String       '読込データバッファ

        MfnGetTableInfoFlag = False
        RstrTableFlag = ""

        Dim strIdx1 As String = ""
        Dim strIdx2 As String = ""
        Dim strDatFlag As String = ""

        Try

            blnEndFlag = False
            ptrDataFile = 0
            LenLines = 160
            ' The file is opened for read-write with ReadWrite sharing, so other handles on it can
            ' stay open while it is scanned.
            ptrDataFileStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)

            'テーブル名
            ptrDataFileStream.Seek(LenLines, SeekOrigin.Begin)
            ' The Seek just above skips the first 160-byte record; the buffer holds exactly one
            ' record.
            ReDim ReadBuff(LenLines - 1)

            ' The loop ends at the first short read, so a trailing partial record is never
            ' examined.
            Do While ptrDataFileStream.Read(ReadBuff, 0, ReadBuff.Length) = ReadBuff.Length
                strWriteBuf = DEF_Encoding.GetString(ReadBuff).TrimEnd(New Char() {Chr(0)})

                ' Both sides are trimmed, so space padding in the file or the argument does not
                ' affect the match.
                If MidB(strWriteBuf, 1, 50).Trim = VstrTableName.Trim Then
                    If ptrDataFile = 0 Then
                        ' The index parts are taken only from the first matching record, whatever
                        ' VshtIndexNumber is.
                        strIdx1 = MidB(strWriteBuf, 151, 2)
                        strIdx2 = MidB(strWriteBuf, 153, 7)
                    End If
                    If ptrDataFile = VshtIndexNumber Then
                        strDatFlag = MidB(strWriteBuf, 160, 1)
                        RstrTableFlag = strIdx1 & strIdx2 & strDatFlag
                        Exit Do
                    Else
                        ptrDataFile = ptrDataFile + 1
                    End If
                End If
            Loop
            ptrDataFileStream.Close()

            ' True only means the file was scanned; when fewer matches exist than needed,
            ' RstrTableFlag stays "".
            MfnGetTableInfoFlag = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(ptrDataFileStream) = False Then
                ptrDataFileStream.Close()
                ptrDataFileStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads the data-definition file, where each record has a field name at positions 1-50 and its
    ''' length as digits at positions 51-60. Offsets are running sums of the lengths. Example: A
    ''' length 10 then B length 5 gives A at 0, B at 10 and RlngDataSize 15. A duplicate name makes
    ''' Hashtable.Add throw, which returns False. RhtFiledPrimaryKey is cleared but not filled here.
    ''' </summary>
    Private Function MfnGetFieldInfo(ByVal VstrDatFileName As String, _
                                     ByRef RhtFiledOffset As Hashtable, _
                                     ByRef RhtFiledSize As Hashtable, _
                                     ByRef RhtFiledPrimaryKey As Hashtable, _
                                     ByRef RlngDataSize As Long) As Boolean
        Dim srFieldInf As FileStream = Nothing   'ファイルストリーム
        ' A bound of 60 gives 61 bytes per definition, one more than the index definition
        ' readers below use.
        Dim bytReadBuf(60) As Byte                          '読込用
        Dim strReadBuf As String                            '読込データバッファ

        Dim lngOffset As Long
        Dim lngSize As Long

        Dim strFieldName As String

        MfnGetFieldInfo = False
        Try
            '一旦クリア
            RhtFiledOffset.Clear()
            ' The three tables must already exist; calling Clear on Nothing throws, and that is
            ' reported as ERR_SYSTEM.
            RhtFiledSize.Clear()
            RhtFiledPrimaryKey.Clear()

            lngOffset = 0
            srFieldInf = New FileStream(MstrBriraRenPath & VstrDatFileName & TBLITEM_EXT, FileMode.Open, FileAccess.Read)
            ' Reading stops at the first short read, so a trailing partial definition is ignored.
            Do Until srFieldInf.Read(bytReadBuf, 0, bytReadBuf.Length) <> bytReadBuf.Length
                strReadBuf = DEF_Encoding.GetString(bytReadBuf)


                strFieldName = Trim(MidB(strReadBuf, 1, 50))    '項目名
                ' Non-numeric length text makes CLng throw, so the whole call fails with
                ' ERR_SYSTEM and leaves the tables partly filled.
                lngSize = CLng(MidB(strReadBuf, 51, 10))        '項目長さ

                RhtFiledOffset.Add(strFieldName, lngOffset)
                RhtFiledSize.Add(strFieldName, lngSize)
                lngOffset = lngOffset + lngSize
            Loop
            srFieldInf.Close()
            ' RlngDataSize is written only when every definition was read; on failure it keeps the
            ' caller's value.
            RlngDataSize = lngOffset   'データ長

            MfnGetFieldInfo = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(srFieldInf) = False Then
                srFieldInf.Close()
                srFieldInf.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sums the index field lengths into MlngIdxDataSize, reading 60 bytes per definition.
    ''' </summary>
    Private Function GetIndexFieldSize(ByVal VstrIdxFileName As String) As Boolean
        ' Uses the same 60-byte layout as GetIndexFieldInfo (name 1-50, length 51-60), but it
        ' changes only MlngIdxDataSize and leaves MsdcIndexPosLen and MarlIndexItem as they were.
        Dim srFieldInf As FileStream = Nothing   'ファイルストリーム
        Dim bytReadBuf(59) As Byte                          '読込用
        Dim strReadBuf As String                            '読込データバッファ
        Dim lngSize As Long

        GetIndexFieldSize = False
        Try
            ' Reset before reading, so on failure the member holds the partial sum of the
            ' definitions read so far.
            MlngIdxDataSize = 0
            srFieldInf = New FileStream(MstrBriraRenPath & VstrIdxFileName & IDXITEM_EXT, FileMode.Open, FileAccess.Read)
            Do Until srFieldInf.Read(bytReadBuf, 0, bytReadBuf.Length) <> bytReadBuf.Length
                strReadBuf = DEF_Encoding.GetString(bytReadBuf)
                lngSize = CLng(MidB(strReadBuf, 51, 10))        '項目長さ
                MlngIdxDataSize = MlngIdxDataSize + lngSize
            Loop
            srFieldInf.Close()

            GetIndexFieldSize = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(srFieldInf) = False Then
                srFieldInf.Close()
                srFieldInf.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads an index definition into the shared members. MarlIndexItem keeps each raw 60-byte
    ''' definition in file order, which MakeSearchIndexFieldInfo follows to build keys.
    ''' MsdcIndexPosLen maps each name to "offset,length" inside an index key, which CompIndexString
    ''' splits. Example: K1 length 3 then K2 length 4 gives "0,3", "3,4" and MlngIdxDataSize 7.
    ''' </summary>
    Private Function GetIndexFieldInfo(ByVal VstrIdxFileName As String) As Boolean
        Dim srFieldInf As FileStream = Nothing   'ファイルストリーム
        Dim bytReadBuf(59) As Byte                          '読込用
        Dim strReadBuf As String                            '読込データバッファ
        Dim lngSize As Long
        Dim strFieldName As String

        GetIndexFieldInfo = False
        Try
            MlngIdxDataSize = 0
            ' Cleared first so that loading a second index does not mix its fields with the
            ' previous one.
            MsdcIndexPosLen.Clear()
            MarlIndexItem.Clear()
            srFieldInf = New FileStream(MstrBriraRenPath & VstrIdxFileName & IDXITEM_EXT, FileMode.Open, FileAccess.Read)
            Do Until srFieldInf.Read(bytReadBuf, 0, bytReadBuf.Length) <> bytReadBuf.Length
                strReadBuf = DEF_Encoding.GetString(bytReadBuf)
                MarlIndexItem.Add(strReadBuf)                              '全項目
                strFieldName = Trim(MidB(strReadBuf, 1, 50))
                lngSize = CLng(MidB(strReadBuf, 51, 10))        '項目長さ
                ' Add throws on a duplicate name, so the call returns False with the shared
                ' members only partly filled.
                MsdcIndexPosLen.Add(strFieldName, MlngIdxDataSize.ToString & "," & lngSize.ToString) '項目名と開始位置
                MlngIdxDataSize = MlngIdxDataSize + lngSize
            Loop
            srFieldInf.Close()

            GetIndexFieldInfo = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(srFieldInf) = False Then
                srFieldInf.Close()
                srFieldInf.Dispose()
            End If
        End Try
    End Function

    '***********************************************************
    '* Name       :MakeSearchIndexFieldInfo
    '* Content    :インデックス検索用データを作成する
    '***********************************************************
    Private Function MakeSearchIndexFieldInfo(ByVal VstrDataBuff As String, _
                                              ByRef RstrIdxData As String) As Boolean
        ' Builds the index key of one data record by joining, in MarlIndexItem order, each index
        ' field's slice of VstrDataBuff. Each slice starts at that field's data offset from
        ' MhtWriteFiledOffset, plus 1 for the 1-based position, and has the length from the index
        ' definition. Example: K1 at data offset 10 with length 3 takes positions 11-13.
        ' GetIndexFieldInfo and MhtWriteFiledOffset must be filled first.
        Dim lngFiledSize As Long
        Dim strIndexField As String         'インデックス項目１レコード分
        Dim strFieldName As String

        MakeSearchIndexFieldInfo = False

        Try
            ' The key is reset first, so a failed call leaves only the part built before the
            ' exception.
            RstrIdxData = ""
            For index As Integer = 0 To MarlIndexItem.Count - 1
                strIndexField = MarlIndexItem.Item(index)
                strFieldName = Trim(MidB(strIndexField, 1, 50))
                lngFiledSize = CLng(MidB(strIndexField, 51, 10))

                RstrIdxData = RstrIdxData & MidB(VstrDataBuff, MhtWriteFiledOffset.Item(strFieldName) + 1, lngFiledSize)

            Next

            ' Unlike the definition readers, this sets NO_ERR on success, so callers can rely on
            ' MstrErrCode afterwards.
            MstrErrCode = ERR_STATUS.NO_ERR
            MakeSearchIndexFieldInfo = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally

        End Try
    End Function

    '***********************************************************
    '* Name       :CompIndexString
    '* Content    :インデックス文字列を比較する
    '***********************************************************
    Private Function CompIndexString(ByVal VstcIndexSelectInfo() As SelectInfo, _
                                     ByVal VenuCompare As COMPPARE, _
                                     ByVal VstrCompBuff As String, _
                                     ByRef RintCompSts As Integer) As Boolean
        ' Decides whether one index record satisfies the search. Search fields are compared in
        ' array order, and the first field that differs decides. RintCompSts receives the sign of
        ' the last comparison made, which SearchIndexRead uses to choose its direction. False with
        ' NO_ERR means "no match"; only unknown fields or an unknown mode change MstrErrCode.
        Dim intComp As Integer
        Dim blnEnd As Boolean
        Dim index As Integer
        Dim strWork() As String
        Dim lngDataPos As Long              'インデックスの開始位置
        Dim lngDataSize As Long             'インデックスのサイズ
        Dim strCompBuff As String           '比較対象
        Dim strComp As String               '比較文字列

        CompIndexString = False

        Try
            blnEnd = False
            For index = 0 To UBound(VstcIndexSelectInfo)
                ' An unknown field name ends the call with ERR_FIELDINFO and False, and
                ' RintCompSts is not written.
                If MsdcIndexPosLen.ContainsKey(VstcIndexSelectInfo(index).strFiledName) = False Then
                    MstrErrCode = ERR_STATUS.ERR_FIELDINFO 'フィールド情報が不正です。
                    Exit Function
                End If
                '項目名から項目の開始位置と項目の長さを求める
                strWork = MsdcIndexPosLen(VstcIndexSelectInfo(index).strFiledName).Split(",")
                lngDataPos = CLng(strWork(0))
                lngDataSize = CLng(strWork(1))
                ' Offsets in MsdcIndexPosLen start at 0, hence the +1 for the 1-based slice
                ' position.
                strCompBuff = MidB(VstrCompBuff, lngDataPos + 1, lngDataSize)

                strComp = VstcIndexSelectInfo(index).strFindStr
                ' An empty search value leaves intComp unchanged; when every value is empty,
                ' intComp keeps its initial 0 and the record counts as equal.
                If strComp = "" Then
                    '検索文字列が空白の場合、比較しない
                Else
                    strComp = strComp.Trim()
                    strCompBuff = strCompBuff.Trim()
                    ' Binary comparison works on character codes, so "9" sorts after "10". The
                    ' record slice is the first argument, so -1 means the record is below the
                    ' search value.
                    intComp = Microsoft.VisualBasic.StrComp(strCompBuff, strComp, CompareMethod.Binary) 'バイナリ比較
                    ' EQU fails on any difference and NEQ passes on the first one. GRE and GEQ
                    ' fail when the record is below the value and pass when it is above. LES and
                    ' LEQ fail when it is above and pass when it is below. A field that compares
                    ' equal lets the next field decide.
                    Select Case VenuCompare
                        Case COMPPARE.COMP_EQU '等しい
                            If intComp <> 0 Then Exit For
                        Case COMPPARE.COMP_NEQ 'ではない
                            If intComp <> 0 Then blnEnd = True
                        Case COMPPARE.COMP_GRE '以上
                            If intComp = -1 Then Exit For
                            If intComp <> 0 Then blnEnd = True
                        Case COMPPARE.COMP_LES '以下
                            If intComp = 1 Then Exit For
                            If intComp <> 0 Then blnEnd = True
                        Case COMPPARE.COMP_GEQ 'より大きい
                            If intComp = -1 Then Exit For
                            If intComp <> 0 Then blnEnd = True
                        Case COMPPARE.COMP_LEQ 'より小さい
                            If intComp = 1 Then Exit For
                            If intComp <> 0 Then blnEnd = True
                        Case Else
                            MstrErrCode = ERR_STATUS.ERR_PARA_COMPPARE 'パラメータ不正
                            Exit Function
                    End Select
                    If blnEnd = True Then
                        ' Setting index to the upper bound makes Next step one past it, so the
                        ' loop ends as if completed and the check below reads it as a pass.
                        index = UBound(VstcIndexSelectInfo)
                    End If
                End If
            Next index

            RintCompSts = intComp
            ' And binds tighter than Or, so this reads: intComp <> 0, Or the mode is none of NEQ,
            ' GRE, LES. When all compared fields are equal, EQU, GEQ and LEQ pass and NEQ, GRE and
            ' LES fail; an early Exit For leaves index in range and fails.
            If index > UBound(VstcIndexSelectInfo) Then
                If intComp <> 0 _
                    Or VenuCompare <> COMPPARE.COMP_NEQ _
                    And VenuCompare <> COMPPARE.COMP_GRE _
                    And VenuCompare <> COMPPARE.COMP_LES Then
                    CompIndexString = True
                End If
            End If

            ' NO_ERR is also set on a non-match, which is how callers tell "not matched" from an
            ' error.
            MstrErrCode = ERR_STATUS.NO_ERR
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Joins all search values; SearchIndexRead trims the result to tell whether any value was
    ''' given at all. An exception, such as a Nothing array in UBound, gives "".
    ''' </summary>
    Private Function GetSearchString(ByVal VstcIndexSelectInfo() As SelectInfo) As String
        GetSearchString = ""

        Try
            For index As Integer = 0 To UBound(VstcIndexSelectInfo)
                GetSearchString = GetSearchString & VstcIndexSelectInfo(index).strFindStr
            Next
        Catch ex As Exception
            GetSearchString = ""
        Finally

        End Try
    End Function

    '***********************************************************
    '* Name       :SearchIndexRead
    '* Content    :検索インデックスデータの読込
    '***********************************************************
    Private Function SearchIndexRead(ByVal VstrIdxFileName As String, _
                                     ByVal VstcIndexSelectInfo() As SelectInfo, _
                                     ByVal VlngIdxDataSize As Long, _
                                     ByVal VenuCompare As COMPPARE, _
                                     ByRef RlngDataPosMin As Long, _
                                     ByRef RlngDataPosMax As Long, _
                                     Optional ByVal VblnAllSearch As Boolean = True) As Boolean
        ' Searches an index data file whose records are ascending by key. For EQU, GRE and GEQ it
        ' bisects toward the first qualifying record; for LES and LEQ it bisects toward the last.
        ' The returned bounds are record numbers counted from 0, not byte offsets.
        Dim IdxReadBuff As Byte()                           'インデックス読込用
        Dim drDataFile As FileStream = Nothing             'ファイルストリーム
        ' Record number currently being probed.
        Dim ptr As Long                          '読込対象位置
        Dim lngSeekStart As Long               '最小値
        Dim lngSeekEnd As Long                 '最大値
        Dim lngIndexSize As Long                 'インデックスサイズ
        ' Record number the stream is positioned at, so each move is a relative Seek by the
        ' difference times the record size.
        Dim lngCurSeekPos As Long                '現在読込位置
        Dim lngTargetSeekPos As Long             '対象読込位置
        Dim blnFind As Boolean
        Dim strIdxBuf As String
        Dim intCompSts As Integer
        Dim uenCompare As COMPPARE

        SearchIndexRead = False
        Try
            '初期化
            lngIndexSize = VlngIdxDataSize + 10 + 10 + 1
            ' Each record is the key followed by 21 more bytes; for example, a 7-byte key gives
            ' 28-byte records.
            ReDim IdxReadBuff(lngIndexSize - 1)
            drDataFile = New FileStream(MstrBriraRenPath & VstrIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
            drDataFile.Seek(0, SeekOrigin.Begin)

            lngCurSeekPos = 0

            'インデックスファイルのデータ件数取得
            lngTargetSeekPos = drDataFile.Length / lngIndexSize

            ' NEQ is searched as EQU, so for NEQ the bounds returned describe the run of equal
            ' records.
            uenCompare = VenuCompare
            If uenCompare = COMPPARE.COMP_NEQ Then
                uenCompare = COMPPARE.COMP_EQU
            End If
            blnFind = False

            ' lngTargetSeekPos now holds the record count, for example 280 bytes over 28-byte
            ' records gives 10. An empty file skips the search, and the bounds stay as passed in.
            If lngTargetSeekPos > 0 Then
                'データが1件以上ある
                lngSeekStart = -1
                lngSeekEnd = -1
                Select Case uenCompare
                    Case COMPPARE.COMP_EQU, COMPPARE.COMP_GRE, COMPPARE.COMP_GEQ '等しい、以上、より大きい
                        ptr = 0
                        Do
                            If lngCurSeekPos < ptr Then
                                ' After record r is read the stream sits at r+1, which is why
                                ' lngCurSeekPos becomes ptr+1 below.
                                drDataFile.Seek((ptr - lngCurSeekPos) * lngIndexSize, SeekOrigin.Current)
                            ElseIf lngCurSeekPos > ptr Then
                                drDataFile.Seek(-(lngCurSeekPos - ptr) * lngIndexSize, SeekOrigin.Current)
                            End If

                            drDataFile.Read(IdxReadBuff, 0, IdxReadBuff.Length)
                            lngCurSeekPos = ptr + 1

                            strIdxBuf = DEF_Encoding.GetString(IdxReadBuff).TrimEnd(New Char() {Chr(0)}) 'データ読込

                            ' Example: 10 records, key equal to records 6-7, 0-5 below, 8-9 above.
                            ' Probes: 0 below (start 0), 9 above (end 9), 4 below (start 4), 6
                            ' matches but is not start+1 so it counts as above (end 6), 5 below
                            ' (start 5; the step gives 5, so ptr jumps to 6), then 6 matches as
                            ' start+1 and is found.
                            If CompIndexString(VstcIndexSelectInfo, uenCompare, strIdxBuf, intCompSts) = True Then '一致
                                ' Acceptance needs record 0 or the record right after a known
                                ' non-qualifying lower bound, which proves it is the first
                                ' qualifying record; otherwise the search keeps moving left.
                                If ptr = 0 Or ptr = lngSeekStart Or ptr = lngSeekStart + 1 Then
                                    blnFind = True '一致可のため、終了（範囲外判定はスルー）
                                    Exit Do
                                Else
                                    intCompSts = 1     '範囲外の場合、小さいで判定(ポイント移動)すると決める
                                End If
                            Else
                                ' Exit Function inside Try still runs Finally, so the stream is
                                ' closed and MstrErrCode from CompIndexString is kept.
                                If MstrErrCode <> ERR_STATUS.NO_ERR Then
                                    Exit Function                                     'エラーでたら終わり
                                End If
                                If uenCompare = COMPPARE.COMP_NEQ Then
                                    lngSeekStart = 0
                                    lngSeekEnd = lngTargetSeekPos - 1
                                Else
                                    ' The search stops without a result when record 0 is already
                                    ' above the key, when the last record is still below it, or
                                    ' when a probe lands on a bound again after the range has
                                    ' closed.
                                    If lngSeekStart = -1 And intCompSts > 0 Then '最大・最小が判明していない場合のデータ不一致
                                        'データなしのため、スルー
                                        Exit Do
                                    ElseIf lngSeekStart <> -1 And lngSeekEnd = -1 And intCompSts < 0 Then
                                        'データなしのため、スルー
                                        Exit Do
                                    ElseIf ptr = lngSeekStart Or ptr = lngSeekEnd Then
                                        'データなしのため、スルー
                                        Exit Do
                                    End If
                                End If
                            End If

                            If lngSeekStart = -1 Then
                                lngSeekStart = ptr
                                ptr = lngTargetSeekPos - 1
                            ElseIf lngSeekEnd = -1 Then
                                lngSeekEnd = ptr
                                ' Int floors the half, for example last record 9 gives probe 4.
                                ptr = Int(lngSeekEnd / 2)
                            Else
                                ' The lower bound is always a non-qualifying record. When a
                                ' halving step cannot move, ptr jumps to the other bound. An equal
                                ' but excluded record (compare 0) moves the search forward one
                                ' record at a time.
                                If intCompSts < 0 Then
                                    'A>Bデータが小さい
                                    lngSeekStart = ptr
                                    ptr = CType(ptr + Int((lngSeekEnd - lngSeekStart) / 2), Long)
                                    If lngSeekStart = ptr Then
                                        ptr = lngSeekEnd
                                    End If
                                ElseIf intCompSts > 0 Then
                                    'A<Bデータが大きい
                                    lngSeekEnd = ptr
                                    ptr = CType(ptr - Int((lngSeekEnd - lngSeekStart) / 2), Long)
                                    If lngSeekEnd = ptr Then
                                        ptr = lngSeekStart
                                    End If
                                Else
                                    lngSeekStart = lngSeekStart + 1
                                    ptr = ptr + 1
                                End If
                            End If
                        Loop

                    ' Mirror of the branch above: it starts at the last record, then probes record
                    ' 0, and bisects toward the last qualifying record.
                    Case COMPPARE.COMP_LES, COMPPARE.COMP_LEQ '以下、より小さい
                        ptr = lngTargetSeekPos - 1
                        Do
                            If lngCurSeekPos < ptr Then
                                drDataFile.Seek((ptr - lngCurSeekPos) * lngIndexSize, SeekOrigin.Current)
                            ElseIf lngCurSeekPos > ptr Then
                                drDataFile.Seek(-(lngCurSeekPos - ptr) * lngIndexSize, SeekOrigin.Current)
                            End If

                            drDataFile.Read(IdxReadBuff, 0, IdxReadBuff.Length)
                            lngCurSeekPos = ptr + 1

                            strIdxBuf = DEF_Encoding.GetString(IdxReadBuff).TrimEnd(New Char() {Chr(0)}) 'データ読込

                            If CompIndexString(VstcIndexSelectInfo, uenCompare, strIdxBuf, intCompSts) = True Then '一致
                                ' Acceptance needs the last record or the record right below a
                                ' known non-qualifying upper bound, which proves no later record
                                ' qualifies.
                                If ptr = lngTargetSeekPos - 1 Or ptr = lngSeekEnd Or ptr = lngSeekEnd - 1 Then
                                    blnFind = True '一致可のため、終了（範囲外判定はスルー）
                                    Exit Do
                                Else
                                    intCompSts = -1     '範囲外の場合、小さいで判定(ポイント移動)すると決める
                                End If
                            Else
                                If MstrErrCode <> ERR_STATUS.NO_ERR Then
                                    Exit Function                                     'エラーでたら終わり
                                End If
                                ' The search stops without a result when record 0 is already above
                                ' the key or when a probe lands on a bound again.
                                If lngSeekEnd = -1 And intCompSts < 0 Then
                                    Exit Do
                                ElseIf lngSeekEnd <> -1 And lngSeekStart = -1 And intCompSts > 0 Then
                                    Exit Do
                                ElseIf ptr = lngSeekEnd Or ptr = lngSeekStart Then
                                    Exit Do
                                End If
                            End If

                            If lngSeekEnd = -1 Then
                                lngSeekEnd = ptr
                                ptr = CType(0, Long)
                            ElseIf lngSeekStart = -1 Then
                                lngSeekStart = ptr
                                ptr = CType(Int(lngSeekEnd / 2), Long)
                            Else
                                If intCompSts < 0 Then
                                    'A>Bデータが小さい
                                    lngSeekStart = ptr
                                    ptr = CType(ptr + Int((lngSeekEnd - lngSeekStart) / 2), Long)
                                    If lngSeekStart = ptr Then
                                        ptr = lngSeekEnd
                                    End If
                                ElseIf intCompSts > 0 Then
                                    'A<Bデータが大きい
                                    lngSeekEnd = ptr
                                    ptr = CType(ptr - Int((lngSeekEnd - lngSeekStart) / 2), Long)
                                    If lngSeekEnd = ptr Then
                                        ptr = lngSeekStart
                                    End If
                                Else
                                    ' An equal record that LES excludes moves the search back one
                                    ' record at a time.
                                    lngSeekEnd = lngSeekEnd - 1
                                    ptr = ptr - 1
                                End If
                            End If
                        Loop

                    Case Else
                        MstrErrCode = ERR_STATUS.ERR_PARA_COMPPARE 'パラメータ不正
                        Exit Function
                End Select

                ' When nothing was found, the bounds are not written here.
                If blnFind = True Then
                    RlngDataPosMin = ptr
                    RlngDataPosMax = ptr
                    ' With VblnAllSearch False only the boundary record is returned, as both min
                    ' and max.
                    If VblnAllSearch = True Then
                        Select Case uenCompare
                            Case COMPPARE.COMP_EQU '等しい
                                ' When every search value is blank, every record compares equal,
                                ' so the range runs to the last record.
                                If GetSearchString(VstcIndexSelectInfo).Trim <> "" Then
                                    ' Equal keys are contiguous in a sorted file, so the forward
                                    ' scan ends at the first non-matching record. The stream
                                    ' already sits after ptr, so these seeks are usually zero.
                                    For ptr = ptr + 1 To lngTargetSeekPos - 1
                                        If lngCurSeekPos < ptr Then
                                            drDataFile.Seek((ptr - lngCurSeekPos) * lngIndexSize, SeekOrigin.Current)
                                        ElseIf lngCurSeekPos > ptr Then
                                            drDataFile.Seek(-(lngCurSeekPos - ptr) * lngIndexSize, SeekOrigin.Current)
                                        End If
                                        drDataFile.Read(IdxReadBuff, 0, IdxReadBuff.Length)
                                        lngCurSeekPos = ptr + 1
                                        strIdxBuf = DEF_Encoding.GetString(IdxReadBuff).TrimEnd(New Char() {Chr(0)}) 'データ読込
                                        If CompIndexString(VstcIndexSelectInfo, uenCompare, strIdxBuf, intCompSts) = True Then '一致
                                            RlngDataPosMax = ptr
                                        Else
                                            If MstrErrCode <> ERR_STATUS.NO_ERR Then
                                                Exit Function 'エラーでたら終わり
                                            End If
                                            If uenCompare <> COMPPARE.COMP_NEQ And blnFind = True Then
                                                Exit For
                                            End If
                                        End If
                                    Next ptr
                                Else
                                    RlngDataPosMax = lngTargetSeekPos - 1
                                End If

                            Case COMPPARE.COMP_GRE, COMPPARE.COMP_GEQ '以上、より大きい
                                ' In ascending order, every record after the first qualifying one
                                ' also qualifies.
                                RlngDataPosMax = lngTargetSeekPos - 1

                            Case COMPPARE.COMP_LES, COMPPARE.COMP_LEQ '以下、より小さい
                                ' Likewise, every record before the last qualifying one qualifies.
                                RlngDataPosMin = 0

                            Case Else
                                MstrErrCode = ERR_STATUS.ERR_PARA_COMPPARE 'パラメータ不正
                                Exit Function
                        End Select
                    End If
                End If
            End If

            ' Not-equal with no equal record: an empty equal run past the end, so every record is out
            ' of it.
            If VenuCompare = COMPPARE.COMP_NEQ AndAlso blnFind = False AndAlso lngTargetSeekPos > 0 Then RlngDataPosMin = lngTargetSeekPos : RlngDataPosMax = lngTargetSeekPos - 1
            ' The search itself never writes -1, so ERR_DATA_NOT_FOUND is reported only when the
            ' caller passed a bound in as -1 and no result replaced it.
            If RlngDataPosMin = -1 OrElse RlngDataPosMax = -1 Then
                MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND '終了要求(該当レコードがないため)
                Exit Function
            End If

            MstrErrCode = ERR_STATUS.NO_ERR
            SearchIndexRead = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(drDataFile) = False Then
                drDataFile.Close()
                drDataFile.Dispose()
            End If
        End Try
    End Function

    '***********************************************************
    '* Name       :MfnCompressData
    '* Content    :データを圧縮する
    '***********************************************************
    Private Function MfnCompressData(ByVal VobjData As Object, _
                                    ByRef RbyeCompressData As Byte()) As Boolean

        ' Compresses a string, encoded with DEF_Encoding, or a Byte array into raw Deflate data
        ' with no gzip header, which MfnDecompressData expands.
        Dim arrBytUncomData() As Byte                       '無圧縮データ
        Dim memstm As MemoryStream = Nothing                '圧縮用のメモリー
        Dim compress As DeflateStream = Nothing             '圧縮用の変数
        Dim objTypeCode As TypeCode                         '型情報
        MfnCompressData = False

        Try
            '*********************************
            '*   引数の型情報によるデータ設定
            '*********************************
            objTypeCode = Type.GetTypeCode(VobjData.GetType)
            ' A Byte array has TypeCode.Object, so its element 0 decides the type. An empty array
            ' throws here, and a Nothing argument throws on GetType; both are reported as
            ' ERR_SYSTEM.
            If objTypeCode = TypeCode.Object Then
                objTypeCode = Type.GetTypeCode(VobjData(0).GetType)
            End If

            Select Case objTypeCode
                Case TypeCode.String
                    '************************
                    '*   文字列TYPE
                    '   ->文字列をBytes化
                    '************************
                    arrBytUncomData = DEF_Encoding.GetBytes(VobjData)
                Case TypeCode.Byte
                    '********************
                    '*   バイナリTYPE
                    '********************
                    arrBytUncomData = CType(VobjData, Byte())
                Case Else
                    ' Other types jump past End Try; Finally still runs, and the call returns
                    ' False with MstrErrCode untouched.
                    GoTo NO_CMP_EXIT
            End Select

            '********************
            '*   圧縮処理
            '********************
            memstm = New MemoryStream()
            ' leaveOpen True keeps memstm usable after the Deflate stream is closed, and the
            ' compressed bytes are complete only after that Close.
            compress = New DeflateStream(memstm, CompressionMode.Compress, True)
            compress.Write(arrBytUncomData, 0, arrBytUncomData.Length)

            'ストリームを閉じます。
            'Nothing(null)を代入するのではなく、Close()してください。
            'Close後、データが書き込まれます。
            compress.Close()

            '********************
            '*   圧縮済みデータ
            '********************
            RbyeCompressData = memstm.ToArray()
            memstm.Close()
            MfnCompressData = True

        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            ' Closing again here is harmless, because Close on an already closed stream does
            ' nothing.
            If IsNothing(compress) = False Then
                compress.Close()
                compress.Dispose()
            End If
            If IsNothing(memstm) = False Then
                memstm.Close()
                memstm.Dispose()
            End If
        End Try

NO_CMP_EXIT:

    End Function

    '***********************************************************
    '* Name       :MfnDecompressData
    '* Content    :データを解凍する
    '***********************************************************
    Private Function MfnDecompressData(ByRef RbytData() As Byte, _
                                       ByRef RobjDecompressData As Object) As Boolean
        ' Expands raw Deflate bytes. The output type follows the value RobjDecompressData holds on
        ' entry, so the caller must pass a String or a non-empty Byte array.
        Dim arrBytData() As Byte
        Dim decomress As DeflateStream = Nothing
        Dim memstm As MemoryStream = Nothing
        Dim Count As Integer
        Dim arrBytTmp() As Byte
        Dim lngCurPos As Long
        Dim objTypeCode As TypeCode                         '型情報

        ' 1000-byte read buffer. The result buffer starts as one zero byte, and stays that way
        ' when the stream yields nothing.
        ReDim arrBytData(999)
        ReDim arrBytTmp(0)
        MfnDecompressData = False

        Try
            memstm = New MemoryStream(RbytData)
            decomress = New DeflateStream(memstm, CompressionMode.Decompress, True)

            lngCurPos = 0

            Do
                Count = decomress.Read(arrBytData, 0, arrBytData.Length)
                If Count <= 0 Then
                    Exit Do
                End If
                ' The read buffer shrinks to the last count, and later reads ask for at most that
                ' many bytes. Example: reads of 1000, 1000 and 500 bytes grow the result to 2500,
                ' and the next read of up to 500 returns 0 and ends the loop.
                ReDim Preserve arrBytData(Count - 1)
                ' Grows the result by Count bytes and copies the chunk to its end.
                ReDim Preserve arrBytTmp(lngCurPos + Count - 1)
                arrBytData.CopyTo(arrBytTmp, lngCurPos)
                lngCurPos = arrBytTmp.Length
            Loop
            decomress.Close()
            memstm.Close()

            '************************************
            '*   要求する型に合わせて解凍データ設定
            '************************************
            objTypeCode = Type.GetTypeCode(RobjDecompressData.GetType)
            ' RobjDecompressData being Nothing makes GetType throw, so the call fails with
            ' ERR_SYSTEM.
            If objTypeCode = TypeCode.Object Then
                objTypeCode = Type.GetTypeCode(RobjDecompressData(0).GetType)
            End If

            ' For a string, trailing NULs are removed, so an empty stream gives "".
            Select Case objTypeCode
                Case TypeCode.String
                    '文字列TYPE
                    RobjDecompressData = DEF_Encoding.GetString(arrBytTmp).TrimEnd(New Char() {Chr(0)})

                Case TypeCode.Byte
                    'バイナリTYPE
                    RobjDecompressData = arrBytTmp
                Case Else
                    ' Other types give Nothing, yet the call still returns True.
                    RobjDecompressData = Nothing
            End Select

            MfnDecompressData = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(decomress) = False Then
                decomress.Close()
                decomress.Dispose()
            End If
            If IsNothing(memstm) = False Then
                memstm.Close()
                memstm.Dispose()
            End If
        End Try
    End Function

    '***********************************************************
    '* Name       :IndexSortWrite
    '* Content    :インデックスファイルのソート
    '***********************************************************
    Private Function IndexSortWrite(ByVal VstrIndexName As String, _
                                      ByVal VlngReadDataSize As Long) As Boolean
        ' Reads every fixed-size record of the index data file, sorts them, and writes them back
        ' from offset 0 of the same file.
        Dim arlMstDatIndex As ArrayList
        Dim arrBytData() As Byte
        Dim drIndexFile As FileStream = Nothing
        ' SearchIndexRead bisects this file with binary StrComp results, so this comparer's order
        ' has to agree with that comparison.
        Dim cmpStrIndex As IComparer = New clsStrComparer()

        arlMstDatIndex = New ArrayList

        IndexSortWrite = False

        Try
            '読込データのクリア
            arlMstDatIndex.Clear()

            Dim strIndexBuf As String = ""
            drIndexFile = New FileStream(MstrBriraRenPath & VstrIndexName & IDXDATA_EXT, FileMode.Open, FileAccess.ReadWrite)
            ' An empty file is left as is and still returns True.
            If drIndexFile.Length > 0 Then
                drIndexFile.Seek(0, SeekOrigin.Begin)
                ' VlngReadDataSize is the record length; SearchIndexRead reads records of key
                ' length plus 21 bytes, so the two sizes must agree.
                ReDim arrBytData(VlngReadDataSize - 1)
                ' A trailing partial record stops the loop and is not included in the sort.
                Do While drIndexFile.Read(arrBytData, 0, arrBytData.Length) = arrBytData.Length
                    strIndexBuf = DEF_Encoding.GetString(arrBytData).TrimEnd(New Char() {Chr(0)}) 'データ読込
                    arlMstDatIndex.Add(strIndexBuf)
                Loop

                '文字列の昇順でソートする
                arlMstDatIndex.Sort(cmpStrIndex)

                'インデックスファイル書込み
                drIndexFile.Seek(0, SeekOrigin.Begin)
                ' Records are written back to back from the start in sorted order, each as the
                ' DEF_Encoding bytes of its string.
                For index As Integer = 0 To arlMstDatIndex.Count - 1
                    arrBytData = DEF_Encoding.GetBytes(arlMstDatIndex.Item(index))
                    drIndexFile.Write(arrBytData, 0, arrBytData.Length)
                Next
            End If
            drIndexFile.Close()

            MstrErrCode = ERR_STATUS.NO_ERR
            IndexSortWrite = True
        Catch ex As Exception
            MstrErrCode = ERR_STATUS.ERR_SYSTEM 'システムエラー
            MstrExErr = ex
        Finally
            If IsNothing(drIndexFile) = False Then
                drIndexFile.Close()
                drIndexFile.Dispose()
            End If
            cmpStrIndex = Nothing
        End Try
    End Function

End Class
