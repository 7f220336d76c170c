Option Explicit On

''' <summary>
''' Record structures: each parses one record line (Shift_JIS, 1-based byte positions, the line
''' starting with its 2-character record kind) into the named fields its callers read. Positions
''' and widths follow the table layouts in each clsJV_*.MfnGetFields. Only the fields that the
''' callers use are parsed. The byte helpers are 001's AMSDatabase ones.
''' </summary>
Public Module JVLink_Stluct

    '---------------------------------------------------------------------
    '   バイト配列処理(AMSDatabaseのものを使う)
    '---------------------------------------------------------------------
    Public Function Str2Byte(ByVal myString As String) As Byte()
        ' The three helpers only forward to AMSDatabase, so every structure below parses with the
        ' same byte conversion and the same 1-based positions.
        Return Global.AMSDatabase.AMSDatabase.Str2Byte(myString)
    End Function

    Public Function MidB2S(ByRef myByte() As Byte, ByVal bSt As Long, ByVal bLen As Long) As String
        ' Reads bLen bytes starting at byte bSt (1-based) as a string; for example, bSt 12 with
        ' bLen 4 covers bytes 12-15.
        Return Global.AMSDatabase.AMSDatabase.MidB2S(myByte, bSt, bLen)
    End Function

    Public Function MidB2B(ByRef myByte() As Byte, ByVal bSt As Long, ByVal bLen As Long) As Byte()
        Return Global.AMSDatabase.AMSDatabase.MidB2B(myByte, bSt, bLen)
    End Function

    '---------------------------------------------------------------------
    '   共通部
    '---------------------------------------------------------------------
    ''' <summary>年月日 (yyyymmdd, 8 bytes)</summary>
    Public Structure YMD
        Public Year As String
        Public Month As String
        Public Day As String
        ''' <summary>
        ''' lngSt is the byte of the first year digit: with 4, as RECORD_ID passes, Year is bytes
        ''' 4-7, Month 8-9 and Day 10-11.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte, ByVal lngSt As Long)
            Year = MidB2S(bBuff, lngSt, 4)
            Month = MidB2S(bBuff, lngSt + 4, 2)
            Day = MidB2S(bBuff, lngSt + 6, 2)
        End Sub
    End Structure

    ''' <summary>レコードヘッダ: RecordSpec 1-2, DataKubun 3, MakeDate 4-11</summary>
    Public Structure RECORD_ID
        Public RecordSpec As String
        Public DataKubun As String
        Public MakeDate As YMD
        ''' <summary>
        ''' The header takes bytes 1-11, so every record's own fields start at byte 12 or later.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte)
            RecordSpec = MidB2S(bBuff, 1, 2)
            DataKubun = MidB2S(bBuff, 3, 1)
            MakeDate.SetDataB(bBuff, 4)
        End Sub
    End Structure

    ''' <summary>レースキー: Year 12, MonthDay 16, JyoCD 20, Kaiji 22, Nichiji 24, RaceNum 26</summary>
    Public Structure RACE_ID
        Public Year As String
        Public MonthDay As String
        Public JyoCD As String
        Public Kaiji As String
        Public Nichiji As String
        Public RaceNum As String
        ''' <summary>
        ''' The six parts are contiguous (12+4=16, 16+4=20, then 2 bytes each up to RaceNum at
        ''' 26-27), so record fields after the key start at 28, where JV_SE_RACE_UMA reads Wakuban.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte)
            Year = MidB2S(bBuff, 12, 4)
            MonthDay = MidB2S(bBuff, 16, 4)
            JyoCD = MidB2S(bBuff, 20, 2)
            Kaiji = MidB2S(bBuff, 22, 2)
            Nichiji = MidB2S(bBuff, 24, 2)
            RaceNum = MidB2S(bBuff, 26, 2)
        End Sub
    End Structure

    ''' <summary>天候・馬場状態</summary>
    Public Structure TENKO_BABA_INFO
        ''' <summary>
        ''' Has no parser of its own; JV_RA_RACE fills its three one-byte codes from bytes 888, 889
        ''' and 890.
        ''' </summary>
        Public TenkoCD As String
        Public SibaBabaCD As String
        Public DirtBabaCD As String
    End Structure

    ''' <summary>払戻(単勝・複勝・枠連): Umaban 2, Pay 9, Ninki 2</summary>
    Public Structure PAY_INFO1
        Public Umaban As String
        Public Pay As String
        ''' <summary>
        ''' lngSt is the slot's first byte: Umaban takes 2 bytes, Pay the next 9, and the 2-byte
        ''' Ninki after them is not read. For the first win slot at 103: Umaban is 103-104, Pay
        ''' 105-113, Ninki 114-115, and the next slot starts at 116.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte, ByVal lngSt As Long)
            Umaban = MidB2S(bBuff, lngSt, 2)
            Pay = MidB2S(bBuff, lngSt + 2, 9)
        End Sub
    End Structure

    ''' <summary>払戻(馬連・ワイド・馬単): Kumi 4, Pay 9, Ninki 3</summary>
    Public Structure PAY_INFO2
        Public Kumi As String
        Public Pay As String
        ''' <summary>
        ''' Kumi takes 4 bytes and Pay the next 9; the 3-byte Ninki that completes the 16-byte slot
        ''' is skipped.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte, ByVal lngSt As Long)
            Kumi = MidB2S(bBuff, lngSt, 4)
            Pay = MidB2S(bBuff, lngSt + 4, 9)
        End Sub
    End Structure

    ''' <summary>払戻(3連複): Kumi 6, Pay 9, Ninki 3</summary>
    Public Structure PAY_INFO3
        Public Kumi As String
        Public Pay As String
        ''' <summary>
        ''' Kumi takes 6 bytes and Pay the next 9; the 3 Ninki bytes that end the 18-byte slot are
        ''' skipped.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte, ByVal lngSt As Long)
            Kumi = MidB2S(bBuff, lngSt, 6)
            Pay = MidB2S(bBuff, lngSt + 6, 9)
        End Sub
    End Structure

    ''' <summary>払戻(3連単): Kumi 6, Pay 9, Ninki 4</summary>
    Public Structure PAY_INFO4
        Public Kumi As String
        Public Pay As String
        ''' <summary>
        ''' Reads the same as PAY_INFO3; only the skipped Ninki is one byte longer, which makes the
        ''' slot 19 bytes.
        ''' </summary>
        Public Sub SetDataB(ByRef bBuff() As Byte, ByVal lngSt As Long)
            Kumi = MidB2S(bBuff, lngSt, 6)
            Pay = MidB2S(bBuff, lngSt + 6, 9)
        End Sub
    End Structure

    '---------------------------------------------------------------------
    '   レコード
    '---------------------------------------------------------------------
    ''' <summary>レース詳細[RA] 1272 bytes</summary>
    Public Structure JV_RA_RACE
        Public head As RECORD_ID
        Public id As RACE_ID
        Public Kyori As String
        Public TrackCD As String
        Public TenkoBaba As TENKO_BABA_INFO
        ''' <summary>
        ''' Parsing a line of 1272 spaces sets every field, header and race key included, from
        ''' blanks instead of leaving them Nothing.
        ''' </summary>
        Public Sub Initialize()
            SetDataB(Space(1272))
        End Sub
        ''' <summary>
        ''' SetData and SetDataB do the same parse; both take the line as a String and convert it to
        ''' bytes once.
        ''' </summary>
        Public Sub SetData(ByRef strBuff As String)
            SetDataB(strBuff)
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            head.SetDataB(bBuff)
            id.SetDataB(bBuff)
            ' Each field reads its own absolute position, so the order of these reads does not
            ' matter, and the bytes between them (for example 702-705) are left unparsed.
            Kyori = MidB2S(bBuff, 698, 4)
            TrackCD = MidB2S(bBuff, 706, 2)
            TenkoBaba.TenkoCD = MidB2S(bBuff, 888, 1)
            TenkoBaba.SibaBabaCD = MidB2S(bBuff, 889, 1)
            TenkoBaba.DirtBabaCD = MidB2S(bBuff, 890, 1)
        End Sub
    End Structure

    ''' <summary>馬毎レース情報[SE] 555 bytes</summary>
    Public Structure JV_SE_RACE_UMA
        Public head As RECORD_ID
        Public id As RACE_ID
        Public Wakuban As String
        Public Umaban As String
        Public KettoNum As String
        Public Bamei As String
        Public ChokyosiCode As String
        Public ChokyosiRyakusyo As String
        Public Fukusyoku As String
        Public KisyuCode As String
        Public KisyuRyakusyo As String
        Public IJyoCD As String
        Public KakuteiJyuni As String
        Public Time As String
        Public Odds As String
        Public Ninki As String
        Public Honsyokin As String
        Public Fukasyokin As String
        Public KyakusituKubun As String
        Public Sub Initialize()
            ' Like JV_RA_RACE.Initialize, this fills every field from a blank line, here 555 bytes
            ' long.
            SetDataB(Space(555))
        End Sub
        Public Sub SetData(ByRef strBuff As String)
            SetDataB(strBuff)
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            head.SetDataB(bBuff)
            id.SetDataB(bBuff)
            ' Wakuban follows the race key directly at 28, then come Umaban at 29-30 and KettoNum
            ' at 31-40.
            Wakuban = MidB2S(bBuff, 28, 1)
            Umaban = MidB2S(bBuff, 29, 2)
            KettoNum = MidB2S(bBuff, 31, 10)
            Bamei = MidB2S(bBuff, 41, 36)
            ' Bytes 77-85 after Bamei (41-76) are not read; the trainer code and short name follow
            ' at 86-90 and 91-98.
            ChokyosiCode = MidB2S(bBuff, 86, 5)
            ChokyosiRyakusyo = MidB2S(bBuff, 91, 8)
            Fukusyoku = MidB2S(bBuff, 169, 60)
            KisyuCode = MidB2S(bBuff, 297, 5)
            KisyuRyakusyo = MidB2S(bBuff, 307, 8)
            IJyoCD = MidB2S(bBuff, 332, 1)
            KakuteiJyuni = MidB2S(bBuff, 335, 2)
            ' Time (339-342) and Odds (360-363) stand apart; from Ninki on, the reads are
            ' contiguous: Ninki 364-365, Honsyokin 366-373, Fukasyokin 374-381.
            Time = MidB2S(bBuff, 339, 4)
            Odds = MidB2S(bBuff, 360, 4)
            Ninki = MidB2S(bBuff, 364, 2)
            Honsyokin = MidB2S(bBuff, 366, 8)
            Fukasyokin = MidB2S(bBuff, 374, 8)
            ' The last field read is the single byte at 553.
            KyakusituKubun = MidB2S(bBuff, 553, 1)
        End Sub
    End Structure

    ''' <summary>
    ''' 払戻[HR] 719 bytes. Pay slots 1-11 (from 103, 13 bytes each) are win 1-3, place 4-8 and
    ''' bracket 9-11; slots 12-30 (from 246, 16 bytes) quinella 12-14, wide 15-21, three unused,
    ''' exacta 25-30; slots 31-33 (from 550, 18 bytes) trio; slots 34-39 (from 604, 19 bytes)
    ''' trifecta.
    ''' </summary>
    Public Structure JV_HR_PAY
        Public head As RECORD_ID
        Public id As RACE_ID
        Public PayTansyo() As PAY_INFO1
        Public PayFukusyo() As PAY_INFO1
        Public PayWakuren() As PAY_INFO1
        Public PayUmaren() As PAY_INFO2
        Public PayWide() As PAY_INFO2
        Public PayUmatan() As PAY_INFO2
        Public PaySanrenpuku() As PAY_INFO3
        Public PaySanrentan() As PAY_INFO4
        Public Sub Initialize()
            SetDataB(Space(719))
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            Dim i As Integer
            head.SetDataB(bBuff)
            id.SetDataB(bBuff)
            ' ReDim reallocates every array on each parse, giving 3, 5, 3, 3, 7, 6, 3 and 6 slots,
            ' so no values carry over from an earlier line.
            ReDim PayTansyo(2), PayFukusyo(4), PayWakuren(2), PayUmaren(2), PayWide(6), PayUmatan(5), PaySanrenpuku(2), PaySanrentan(5)
            ' The loops group the kinds by slot count, and each start is the kind's first slot
            ' plus the slot width times the index; for example, PayWakuren starts at 207 = 103 +
            ' 13*8, the ninth 13-byte slot.
            For i = 0 To 2
                PayTansyo(i).SetDataB(bBuff, 103 + 13 * i)
                PayWakuren(i).SetDataB(bBuff, 207 + 13 * i)
                PayUmaren(i).SetDataB(bBuff, 246 + 16 * i)
                PaySanrenpuku(i).SetDataB(bBuff, 550 + 18 * i)
            Next
            For i = 0 To 4
                PayFukusyo(i).SetDataB(bBuff, 142 + 13 * i)
            Next
            For i = 0 To 6
                ' PayWide ends at byte 405 (294 + 16*7 - 1); the three unused 16-byte slots at
                ' 406-453 are skipped, and PayUmatan starts at 454 = 246 + 16*13.
                PayWide(i).SetDataB(bBuff, 294 + 16 * i)
            Next
            For i = 0 To 5
                PayUmatan(i).SetDataB(bBuff, 454 + 16 * i)
                ' PaySanrentan slots start at 604, 623 and so on up to 699, 19 bytes each, so the
                ' last one ends at 717.
                PaySanrentan(i).SetDataB(bBuff, 604 + 19 * i)
            Next
        End Sub
    End Structure

    ''' <summary>競走馬マスタ[UM] 1609 bytes</summary>
    Public Structure JV_UM_UMA
        Public KettoNum As String
        Public DelKubun As String
        Public Bamei As String
        Public BameiKana As String
        Public Sub Initialize()
            ' The header and race key are not parsed here, so KettoNum is read straight from byte
            ' 12.
            SetDataB(Space(1609))
        End Sub
        Public Sub SetData(ByRef strBuff As String)
            SetDataB(strBuff)
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            KettoNum = MidB2S(bBuff, 12, 10)
            DelKubun = MidB2S(bBuff, 22, 1)
            ' Bamei (47-82) and BameiKana (83-118) are back to back; bytes 23-46 are not read.
            Bamei = MidB2S(bBuff, 47, 36)
            BameiKana = MidB2S(bBuff, 83, 36)
        End Sub
    End Structure

    ''' <summary>騎手マスタ[KS] 4173 bytes</summary>
    Public Structure JV_KS_KISYU
        Public KisyuCode As String
        Public DelKubun As String
        Public KisyuName As String
        Public KisyuNameKana As String
        Public Sub Initialize()
            SetDataB(Space(4173))
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            KisyuCode = MidB2S(bBuff, 12, 5)
            DelKubun = MidB2S(bBuff, 17, 1)
            ' KisyuName covers 42-75 and KisyuNameKana starts at 110, leaving 76-109 unread;
            ' JV_CH_CHOKYOSI uses the same widths but puts its kana name at 76, so positions
            ' cannot be copied between the two.
            KisyuName = MidB2S(bBuff, 42, 34)
            KisyuNameKana = MidB2S(bBuff, 110, 30)
        End Sub
    End Structure

    ''' <summary>調教師マスタ[CH] 3862 bytes</summary>
    Public Structure JV_CH_CHOKYOSI
        Public ChokyosiCode As String
        Public DelKubun As String
        Public ChokyosiName As String
        Public ChokyosiNameKana As String
        Public Sub Initialize()
            SetDataB(Space(3862))
        End Sub
        Public Sub SetDataB(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            ' The code at 12-16 and DelKubun at 17 match JV_KS_KISYU.
            ChokyosiCode = MidB2S(bBuff, 12, 5)
            DelKubun = MidB2S(bBuff, 17, 1)
            ChokyosiName = MidB2S(bBuff, 42, 34)
            ChokyosiNameKana = MidB2S(bBuff, 76, 30)
        End Sub
    End Structure

    ''' <summary>馬主マスタ[BN] 477 bytes</summary>
    Public Structure JV_BN_BANUSI
        Public Fukusyoku As String
        Public Sub SetData(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            ' Only the 60-byte Fukusyoku at 296-355 is read, the same width as
            ' JV_SE_RACE_UMA.Fukusyoku; there is no Initialize, so the field stays Nothing until
            ' SetData runs.
            Fukusyoku = MidB2S(bBuff, 296, 60)
        End Sub
    End Structure

    ''' <summary>コース情報[CS] 6829 bytes</summary>
    Public Structure JV_CS_COURSE
        Public head As RECORD_ID
        Public JyoCD As String
        Public Kyori As String
        Public TrackCD As String
        Public KaishuDate As YMD
        Public Sub SetData(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            ' The header comes first, then the course key parts run contiguously from 12: JyoCD
            ' 12-13, Kyori 14-17, TrackCD 18-19, and KaishuDate as yyyymmdd in 20-27 through YMD.
            head.SetDataB(bBuff)
            JyoCD = MidB2S(bBuff, 12, 2)
            Kyori = MidB2S(bBuff, 14, 4)
            TrackCD = MidB2S(bBuff, 18, 2)
            KaishuDate.SetDataB(bBuff, 20)
        End Sub
    End Structure

    ''' <summary>坂路調教[HC] 60 bytes</summary>
    Public Structure JV_HC_HANRO
        Public KettoNum As String
        Public Sub SetData(ByRef strBuff As String)
            Dim bBuff() As Byte = Str2Byte(strBuff)
            ' KettoNum is the only field read, from bytes 25-34.
            KettoNum = MidB2S(bBuff, 25, 10)
        End Sub
    End Structure

End Module
