''' <summary>
''' Keeps search keys for JV data records, one structure per record kind and key variant. Each
''' structure holds its key values as strings and copies them into an array of
''' BriraRen.BriraRen.SelectInfo entries, where each entry pairs a quoted field name with the value
''' to find. Callers must run Initialize, then assign the key fields, then call SetIndex, because
''' SetIndex writes into the array that Initialize allocates. Variants numbered 1 or 2 also have a
''' shared SetFieldInfo that fills a caller's FieldInfo array with the same field names, in the
''' order SetIndex uses, and a fixed width for each field.
''' </summary>
Public Module JVData_IndexInf
    '**********************************************************************************
    '*　関数名：JV_TK_TOKUUMA 特別登録馬インデックス構造体
    '*　関数名：JV_RA_RACE 競争情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_SE_RACE_UMA 馬毎レース情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_HR_PAY 払戻情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_H1_HYOSU_ZENKAKE 票数１全掛式重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_O1_ODDS_TANFUKUWAKU オッズ１　単勝・複勝・枠連インデックス構造体
    '*　関数名：JV_O2_ODDS_UMAREN オッズ２　馬連インデックス構造体
    '*　関数名：JV_O3_ODDS_WIDE オッズ３　ワイドインデックス構造体
    '*　関数名：JV_O4_ODDS_UMATAN オッズ４　馬単インデックス構造体
    '*　関数名：JV_O5_ODDS_SANREN オッズ５　３連複インデックス構造体
    '*　関数名：JV_O6_ODDS_SANRENTAN オッズ６　３連単インデックス構造体
    '*　関数名：JV_UM_UMA 馬マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_KS_KISYU 騎手マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_CH_CHOKYOSI 調教師マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_BR_BREEDER 生産者マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_BN_BANUSI 馬主マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_HN_HANSYOKU 繁殖馬マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_SK_SANKU 産駒マスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_RC_RECORD レコードマスタ重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_HC_HANRO 坂路調教重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_WH_BATAIJYU 馬体重重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_WE_WEATHER 天候馬場状態重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_AV_INFO 競走馬除外情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_JC_INFO 騎手変更情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_TC_INFO 発走時刻変更情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_CC_INFO コース変更情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_DM_INFO タイム型データマイニング予想情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_YS_SCHEDULE レース開催スケジュール情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_HS_SALE 競走馬市場取引価格情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_HY_BAMEIORIGIN 競走馬市場名由来情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_CK_CHAKU 着度数情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_BT_KEITO 系統情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_CS_COURSE コース情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_TM_INFO 対戦型データマイニング予想情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_WF_INFO 重勝式情報重複キーデータの複数取得用インデックス構造体
    '*　関数名：JV_JG_JOGAIBA 競走馬除外情報取得用インデックス構造体
    '*　関数名：FUKU_IMG 服色画像登録用
    '*　関数名：COURSE_IMG コース画像登録用
    '*　処理概要：インデックス取得用のデータ構造体
    '********************************************************************************
    Public Structure JV_TK_TOKUUMA_INDEX_0
        ''' <summary>
        ''' Six-part race key running from Year to RaceNum. All six values go into the search array
        ''' in the order they are declared here.
        ''' </summary>
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        ''' <summary>
        ''' Declared without bounds, so it is Nothing in a new or default instance until Initialize
        ''' allocates it. Arrays are reference types, so copying this structure copies only the
        ''' reference, and both copies then share one array.
        ''' </summary>
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Sets every key to an empty string, not Nothing, and allocates a new six-element array
        ''' (indices 0 to 5). ReDim without Preserve drops any entries an earlier SetIndex wrote, so
        ''' call this again before reusing the instance for another search.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Copies the current key values into slots 0 to 5, in the order Year, MonthDay, JyoCD,
        ''' Kaiji, Nichiji, RaceNum. The array keeps the values as of this call, so a key changed
        ''' afterwards needs another SetIndex. Without a prior Initialize, the first element access
        ''' throws NullReferenceException.
        ''' </summary>
        Sub SetIndex()
            ' The quoted name is a separate literal from the field identifier. Renaming the field
            ' leaves this string unchanged, so the two must be edited together.
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Same six-part race key and slot layout as JV_TK_TOKUUMA_INDEX_0. It has no SetFieldInfo.
    ''' </summary>
    Public Structure JV_RA_RACE_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 5 gives six elements, one per key field. A second call replaces the array instead
        ''' of extending it.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Fills all six slots that Initialize allocated. The slot index, not the field name, fixes
        ''' each entry's position in the array.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Extends the six-part race key with Umaban and KettoNum, giving eight key slots.
    ''' </summary>
    Public Structure JV_SE_RACE_UMA_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim Umaban As String           '馬番
        Dim KettoNum As String         '血統登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 7 gives eight elements, matching the eight slots SetIndex writes. Adding a key
        ''' field means raising this bound too; otherwise the new slot index throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            Umaban = ""
            KettoNum = ""
            ReDim stcIndexInfo(7)
        End Sub
        ''' <summary>
        ''' Race parts fill slots 0 to 5, then Umaban goes in slot 6 and KettoNum in slot 7.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum
            stcIndexInfo(6).strFiledName = "Umaban"
            stcIndexInfo(6).strFindStr = Umaban
            stcIndexInfo(7).strFiledName = "KettoNum"
            stcIndexInfo(7).strFindStr = KettoNum

        End Sub
    End Structure

    ''' <summary>
    ''' Alternate key that puts KettoNum first, then Year and MonthDay. Unlike INDEX_0, it also
    ''' describes its field widths through SetFieldInfo.
    ''' </summary>
    Public Structure JV_SE_RACE_UMA_INDEX_1
        Dim KettoNum As String         '血統登録番号
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Three keys, so the array bound is 2.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            Year = ""
            MonthDay = ""
            ReDim stcIndexInfo(2)
        End Sub
        ''' <summary>
        ''' The slot order here (KettoNum, Year, MonthDay) is the same order SetFieldInfo lists, so
        ''' slot i in both arrays names the same field.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
            stcIndexInfo(1).strFiledName = "Year"
            stcIndexInfo(1).strFindStr = Year
            stcIndexInfo(2).strFiledName = "MonthDay"
            stcIndexInfo(2).strFindStr = MonthDay

        End Sub

        ''' <summary>
        ''' Shared, so it needs no instance and never touches stcIndexInfo. It replaces the caller's
        ''' array through ByRef. Widths are 10, 4 and 4, which add up to 18.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            ' Erase sets the caller's variable to Nothing, and the ReDim that follows builds a new
            ' three-element array. No entries from an earlier call survive, and any other
            ' reference to the old array keeps its old contents.
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(2)
            RstcIndexFieldInfo(0).strFiledName = "KettoNum"
            RstcIndexFieldInfo(0).lngSize = 10
            RstcIndexFieldInfo(1).strFiledName = "Year"
            RstcIndexFieldInfo(1).lngSize = 4
            RstcIndexFieldInfo(2).strFiledName = "MonthDay"
            RstcIndexFieldInfo(2).lngSize = 4
        End Sub
    End Structure

    ''' <summary>
    ''' Race key with the same six fields, bound and slot order as JV_RA_RACE_INDEX_0.
    ''' </summary>
    Public Structure JV_HR_PAY_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty strings here mean SetIndex writes "" rather than Nothing into any key the caller
        ''' leaves unset.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Writes six name/value pairs in race-key order. Calling it again after changing a key
        ''' overwrites the same six slots in place.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key, laid out exactly like the other race structures in this module.
    ''' </summary>
    Public Structure JV_H1_HYOSU_ZENKAKE_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Allocates slots 0 to 5. This must run before SetIndex, or the array is still Nothing.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)

        End Sub
        ''' <summary>
        ''' Copies Year through RaceNum into slots 0 to 5, one to one.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key, using the same slot order as the other odds structures below.
    ''' </summary>
    Public Structure JV_O1_ODDS_TANFUKUWAKU_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets the keys and allocates a new six-slot array.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Fills slots 0 to 5 from the current key values.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Race key with the same six fields and bound 5.
    ''' </summary>
    Public Structure JV_O2_ODDS_UMAREN_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears keys and builds a fresh array, so entries from a previous search do not carry
        ''' over.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Slot order Year, MonthDay, JyoCD, Kaiji, Nichiji, RaceNum.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Same six-field race key as the other odds structures.
    ''' </summary>
    Public Structure JV_O3_ODDS_WIDE_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Six-element array, indices 0 to 5.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Writes each key with its quoted field name; the values are captured at the time of the
        ''' call.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key; no SetFieldInfo is defined for this type.
    ''' </summary>
    Public Structure JV_O4_ODDS_UMATAN_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets all six keys to "" and reallocates the array.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Copies the six race parts into the array in declaration order.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Race key of six strings, with the slot layout shared by the other odds structures.
    ''' </summary>
    Public Structure JV_O5_ODDS_SANREN_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 5; SetIndex fills every slot this allocates.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Slot 0 holds Year and slot 5 holds RaceNum.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key, the last of the odds structures, with the same layout as the others.
    ''' </summary>
    Public Structure JV_O6_ODDS_SANRENTAN_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' New six-slot array plus empty keys. Call before SetIndex.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Fills slots 0 to 5; a missing Initialize makes this throw on the first line.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure: one KettoNum value in a one-element array.
    ''' </summary>
    Public Structure JV_UM_UMA_INDEX_0
        Dim KettoNum As String         '血統登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' ReDim stcIndexInfo(0) yields one element at index 0, not an empty array.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes the only slot. Without Initialize this throws, because the array is still
        ''' Nothing.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
        End Sub
    End Structure

    ''' <summary>
    ''' Looks up by Bamei instead of KettoNum. SetFieldInfo gives that field a width of 36.
    ''' </summary>
    Public Structure JV_UM_UMA_INDEX_1
        Dim Bamei As String            '馬名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' One key, so the bound is 0.
        ''' </summary>
        Sub Initialize()
            Bamei = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Puts Bamei in slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Bamei"
            stcIndexInfo(0).strFindStr = Bamei
        End Sub

        ''' <summary>
        ''' Hands the caller a one-element FieldInfo array naming Bamei with width 36.
        ''' JV_HN_HANSYOKU_INDEX_1 declares the same name and width.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "Bamei"
            RstcIndexFieldInfo(0).lngSize = 36
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on KisyuCode; no width information is defined for it.
    ''' </summary>
    Public Structure JV_KS_KISYU_INDEX_0
        Dim KisyuCode As String        '騎手コード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears the code and allocates one slot.
        ''' </summary>
        Sub Initialize()
            KisyuCode = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes KisyuCode into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KisyuCode"
            stcIndexInfo(0).strFindStr = KisyuCode
        End Sub
    End Structure

    ''' <summary>
    ''' Name-based variant that keys on KisyuName, with a width given by SetFieldInfo.
    ''' </summary>
    Public Structure JV_KS_KISYU_INDEX_1
        Dim KisyuName As String        '騎手名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' One slot, index 0.
        ''' </summary>
        Sub Initialize()
            KisyuName = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Puts the current KisyuName into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KisyuName"
            stcIndexInfo(0).strFindStr = KisyuName
        End Sub
        ''' <summary>
        ''' Width 34 for KisyuName, the same width used for ChokyosiName below. The old caller array
        ''' is erased before the new one is built.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "KisyuName"
            RstcIndexFieldInfo(0).lngSize = 34
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on ChokyosiCode.
    ''' </summary>
    Public Structure JV_CH_CHOKYOSI_INDEX_0
        Dim ChokyosiCode As String     '調教師コード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty code, plus a one-element array.
        ''' </summary>
        Sub Initialize()
            ChokyosiCode = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Copies ChokyosiCode into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "ChokyosiCode"
            stcIndexInfo(0).strFindStr = ChokyosiCode
        End Sub
    End Structure

    ''' <summary>
    ''' Name-based variant keyed on ChokyosiName.
    ''' </summary>
    Public Structure JV_CH_CHOKYOSI_INDEX_1
        Dim ChokyosiName As String     '調教師名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets the name and allocates slot 0.
        ''' </summary>
        Sub Initialize()
            ChokyosiName = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes ChokyosiName into the lone slot.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "ChokyosiName"
            stcIndexInfo(0).strFindStr = ChokyosiName
        End Sub
        ''' <summary>
        ''' One FieldInfo entry: ChokyosiName, width 34.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "ChokyosiName"
            RstcIndexFieldInfo(0).lngSize = 34
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on BreederCode.
    ''' </summary>
    Public Structure JV_BR_BREEDER_INDEX_0
        Dim BreederCode As String      '生産者コード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears BreederCode and creates a one-slot array.
        ''' </summary>
        Sub Initialize()
            BreederCode = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Slot 0 receives BreederCode.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BreederCode"
            stcIndexInfo(0).strFindStr = BreederCode
        End Sub
    End Structure

    ''' <summary>
    ''' Name variant keyed on BreederName_Co. INDEX_2 keys on BreederName instead, and both report
    ''' width 70.
    ''' </summary>
    Public Structure JV_BR_BREEDER_INDEX_1
        Dim BreederName_Co As String   '生産者名　全角20文字
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' One slot for the single name key.
        ''' </summary>
        Sub Initialize()
            BreederName_Co = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' The quoted name includes the _Co suffix exactly as the field does.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BreederName_Co"
            stcIndexInfo(0).strFindStr = BreederName_Co
        End Sub
        ''' <summary>
        ''' Width 70 for BreederName_Co. Erase followed by ReDim means the caller always gets a new
        ''' one-element array.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "BreederName_Co"
            RstcIndexFieldInfo(0).lngSize = 70
        End Sub
    End Structure

    ''' <summary>
    ''' Second name variant, keyed on BreederName without the suffix.
    ''' </summary>
    Public Structure JV_BR_BREEDER_INDEX_2
        Dim BreederName As String      '生産者名　半角40文字
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears BreederName and allocates slot 0.
        ''' </summary>
        Sub Initialize()
            BreederName = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes BreederName into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BreederName"
            stcIndexInfo(0).strFindStr = BreederName
        End Sub
        ''' <summary>
        ''' One FieldInfo entry: BreederName, width 70, the same width as the _Co variant.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "BreederName"
            RstcIndexFieldInfo(0).lngSize = 70
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on BanusiCode.
    ''' </summary>
    Public Structure JV_BN_BANUSI_INDEX_0
        Dim BanusiCode As String       '馬主コード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty code, one-element array.
        ''' </summary>
        Sub Initialize()
            BanusiCode = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Copies BanusiCode into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BanusiCode"
            stcIndexInfo(0).strFindStr = BanusiCode
        End Sub
    End Structure

    ''' <summary>
    ''' Name variant keyed on BanusiName_Co. INDEX_2 keys on BanusiName, and both report width 64.
    ''' </summary>
    Public Structure JV_BN_BANUSI_INDEX_1
        Dim BanusiName_Co As String    '馬主名　全角32文字
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' One slot, index 0.
        ''' </summary>
        Sub Initialize()
            BanusiName_Co = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes BanusiName_Co, keeping the suffix in the quoted field name.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BanusiName_Co"
            stcIndexInfo(0).strFindStr = BanusiName_Co
        End Sub
        ''' <summary>
        ''' One FieldInfo entry: BanusiName_Co, width 64.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "BanusiName_Co"
            RstcIndexFieldInfo(0).lngSize = 64
        End Sub
    End Structure

    ''' <summary>
    ''' Second owner-name variant, keyed on BanusiName.
    ''' </summary>
    Public Structure JV_BN_BANUSI_INDEX_2
        Dim BanusiName As String       '馬主名　半角64文字
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears BanusiName and allocates slot 0.
        ''' </summary>
        Sub Initialize()
            BanusiName = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Puts BanusiName into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "BanusiName"
            stcIndexInfo(0).strFindStr = BanusiName
        End Sub
        ''' <summary>
        ''' Width 64, matching the _Co variant.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "BanusiName"
            RstcIndexFieldInfo(0).lngSize = 64
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on HansyokuNum. JV_BT_KEITO_INDEX_0 keys on the same field.
    ''' </summary>
    Public Structure JV_HN_HANSYOKU_INDEX_0
        Dim HansyokuNum As String      '繁殖登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty key, one slot.
        ''' </summary>
        Sub Initialize()
            HansyokuNum = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes HansyokuNum into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "HansyokuNum"
            stcIndexInfo(0).strFindStr = HansyokuNum
        End Sub
    End Structure

    ''' <summary>
    ''' Name variant keyed on Bamei, with the same name and width (36) as JV_UM_UMA_INDEX_1.
    ''' </summary>
    Public Structure JV_HN_HANSYOKU_INDEX_1
        Dim Bamei As String            '馬名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets Bamei and allocates slot 0.
        ''' </summary>
        Sub Initialize()
            Bamei = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Copies Bamei into the lone slot.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Bamei"
            stcIndexInfo(0).strFindStr = Bamei
        End Sub
        ''' <summary>
        ''' One FieldInfo entry: Bamei, width 36.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "Bamei"
            RstcIndexFieldInfo(0).lngSize = 36
        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on KettoNum; no SetFieldInfo.
    ''' </summary>
    Public Structure JV_SK_SANKU_INDEX_0
        Dim KettoNum As String         '血統登録番号(産駒となっている馬)
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty KettoNum, one-element array.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes KettoNum into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
        End Sub
    End Structure

    ''' <summary>
    ''' The widest key in this module: eleven fields from RecInfoKubun through TrackCD.
    ''' </summary>
    Public Structure JV_RC_RECORD_INDEX_0
        Dim RecInfoKubun As String        'レコード区分
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim TokuNum As String          '特別競走番号
        Dim SyubetuCD As String        '競走種別コードＢ
        Dim Kyori As String            '距離
        Dim TrackCD As String          'トラックコード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 10 gives eleven slots, one per key field; every one of them is set to "" first.
        ''' </summary>
        Sub Initialize()
            RecInfoKubun = ""
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            TokuNum = ""
            SyubetuCD = ""
            Kyori = ""
            TrackCD = ""
            ReDim stcIndexInfo(10)
        End Sub
        ''' <summary>
        ''' RecInfoKubun takes slot 0, so the race parts sit in slots 1 to 6, one position later
        ''' than in the race structures. TokuNum, SyubetuCD, Kyori and TrackCD follow in slots 7 to
        ''' 10.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "RecInfoKubun"
            stcIndexInfo(0).strFindStr = RecInfoKubun
            stcIndexInfo(1).strFiledName = "Year"
            stcIndexInfo(1).strFindStr = Year
            stcIndexInfo(2).strFiledName = "MonthDay"
            stcIndexInfo(2).strFindStr = MonthDay
            stcIndexInfo(3).strFiledName = "JyoCD"
            stcIndexInfo(3).strFindStr = JyoCD
            stcIndexInfo(4).strFiledName = "Kaiji"
            stcIndexInfo(4).strFindStr = Kaiji
            stcIndexInfo(5).strFiledName = "Nichiji"
            stcIndexInfo(5).strFindStr = Nichiji
            stcIndexInfo(6).strFiledName = "RaceNum"
            stcIndexInfo(6).strFindStr = RaceNum
            stcIndexInfo(7).strFiledName = "TokuNum"
            stcIndexInfo(7).strFindStr = TokuNum
            stcIndexInfo(8).strFiledName = "SyubetuCD"
            stcIndexInfo(8).strFindStr = SyubetuCD
            stcIndexInfo(9).strFiledName = "Kyori"
            stcIndexInfo(9).strFindStr = Kyori
            stcIndexInfo(10).strFiledName = "TrackCD"
            stcIndexInfo(10).strFindStr = TrackCD

        End Sub
    End Structure

    ''' <summary>
    ''' Four keys: RecInfoKubun, TokuNum, Year, MonthDay.
    ''' </summary>
    Public Structure JV_RC_RECORD_INDEX_1
        Dim RecInfoKubun As String        'レコード区分
        Dim TokuNum As String          '特別競走番号
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 3 for the four keys.
        ''' </summary>
        Sub Initialize()
            RecInfoKubun = ""
            TokuNum = ""
            Year = ""
            MonthDay = ""
            ReDim stcIndexInfo(3)
        End Sub
        ''' <summary>
        ''' Slot order RecInfoKubun, TokuNum, Year, MonthDay, matching SetFieldInfo.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "RecInfoKubun"
            stcIndexInfo(0).strFindStr = RecInfoKubun
            stcIndexInfo(1).strFiledName = "TokuNum"
            stcIndexInfo(1).strFindStr = TokuNum
            stcIndexInfo(2).strFiledName = "Year"
            stcIndexInfo(2).strFindStr = Year
            stcIndexInfo(3).strFiledName = "MonthDay"
            stcIndexInfo(3).strFindStr = MonthDay

        End Sub

        ''' <summary>
        ''' Widths 1, 4, 4 and 4 add up to 13, listed in the same order as the SetIndex slots.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(3)
            RstcIndexFieldInfo(0).strFiledName = "RecInfoKubun"
            RstcIndexFieldInfo(0).lngSize = 1
            RstcIndexFieldInfo(1).strFiledName = "TokuNum"
            RstcIndexFieldInfo(1).lngSize = 4
            RstcIndexFieldInfo(2).strFiledName = "Year"
            RstcIndexFieldInfo(2).lngSize = 4
            RstcIndexFieldInfo(3).strFiledName = "MonthDay"
            RstcIndexFieldInfo(3).lngSize = 4
        End Sub
    End Structure

    ''' <summary>
    ''' The declaration order puts Year and MonthDay before JyoCD, but SetIndex uses a different
    ''' slot order, and the slot order is what the array carries.
    ''' </summary>
    Public Structure JV_RC_RECORD_INDEX_2
        Dim RecInfoKubun As String        'レコード区分
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kyori As String            '距離
        Dim TrackCD As String          'トラックコード
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears the six keys in an order unlike the declarations. The order of these assignments
        ''' has no effect; only the bound of 5 matters.
        ''' </summary>
        Sub Initialize()
            RecInfoKubun = ""
            JyoCD = ""
            Kyori = ""
            TrackCD = ""
            Year = ""
            MonthDay = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Puts RecInfoKubun, JyoCD, Kyori and TrackCD first and Year and MonthDay last. Reordering
        ''' the Dim lines would not change the array, but reordering these lines would.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "RecInfoKubun"
            stcIndexInfo(0).strFindStr = RecInfoKubun
            stcIndexInfo(1).strFiledName = "JyoCD"
            stcIndexInfo(1).strFindStr = JyoCD
            stcIndexInfo(2).strFiledName = "Kyori"
            stcIndexInfo(2).strFindStr = Kyori
            stcIndexInfo(3).strFiledName = "TrackCD"
            stcIndexInfo(3).strFindStr = TrackCD
            stcIndexInfo(4).strFiledName = "Year"
            stcIndexInfo(4).strFindStr = Year
            stcIndexInfo(5).strFiledName = "MonthDay"
            stcIndexInfo(5).strFindStr = MonthDay

        End Sub

        ''' <summary>
        ''' Lists fields in SetIndex order, not declaration order, with widths 1, 2, 4, 2, 4 and 4
        ''' (17 in total). Keep both lists in step when adding or moving a key.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(5)
            RstcIndexFieldInfo(0).strFiledName = "RecInfoKubun"
            RstcIndexFieldInfo(0).lngSize = 1
            RstcIndexFieldInfo(1).strFiledName = "JyoCD"
            RstcIndexFieldInfo(1).lngSize = 2
            RstcIndexFieldInfo(2).strFiledName = "Kyori"
            RstcIndexFieldInfo(2).lngSize = 4
            RstcIndexFieldInfo(3).strFiledName = "TrackCD"
            RstcIndexFieldInfo(3).lngSize = 2
            RstcIndexFieldInfo(4).strFiledName = "Year"
            RstcIndexFieldInfo(4).lngSize = 4
            RstcIndexFieldInfo(5).strFiledName = "MonthDay"
            RstcIndexFieldInfo(5).lngSize = 4
        End Sub
    End Structure

    ''' <summary>
    ''' Four keys led by TresenKubun. JV_HC_HANRO_INDEX_1 holds the same four fields in reverse
    ''' order.
    ''' </summary>
    Public Structure JV_HC_HANRO_INDEX_0
        Dim TresenKubun As String      'トレセン区分
        Dim ChokyoDate As String      '調教年月日
        Dim ChokyoTime As String      '調教時分
        Dim KettoNum As String    '血統登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears the four keys and allocates indices 0 to 3.
        ''' </summary>
        Sub Initialize()
            TresenKubun = ""
            ChokyoDate = ""
            ChokyoTime = ""
            KettoNum = ""
            ReDim stcIndexInfo(3)
        End Sub
        ''' <summary>
        ''' Slot order TresenKubun, ChokyoDate, ChokyoTime, KettoNum.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "TresenKubun"
            stcIndexInfo(0).strFindStr = TresenKubun
            stcIndexInfo(1).strFiledName = "ChokyoDate"
            stcIndexInfo(1).strFindStr = ChokyoDate
            stcIndexInfo(2).strFiledName = "ChokyoTime"
            stcIndexInfo(2).strFindStr = ChokyoTime
            stcIndexInfo(3).strFiledName = "KettoNum"
            stcIndexInfo(3).strFindStr = KettoNum
        End Sub
    End Structure

    ''' <summary>
    ''' The same four fields as INDEX_0 in reverse order, led by KettoNum.
    ''' </summary>
    Public Structure JV_HC_HANRO_INDEX_1
        Dim KettoNum As String    '血統登録番号
        Dim ChokyoDate As String      '調教年月日
        Dim ChokyoTime As String      '調教時分
        Dim TresenKubun As String      'トレセン区分
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 3 gives four slots.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            ChokyoDate = ""
            ChokyoTime = ""
            TresenKubun = ""
            ReDim stcIndexInfo(3)
        End Sub
        ''' <summary>
        ''' KettoNum goes in slot 0 and TresenKubun in slot 3, the reverse of INDEX_0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
            stcIndexInfo(1).strFiledName = "ChokyoDate"
            stcIndexInfo(1).strFindStr = ChokyoDate
            stcIndexInfo(2).strFiledName = "ChokyoTime"
            stcIndexInfo(2).strFindStr = ChokyoTime
            stcIndexInfo(3).strFiledName = "TresenKubun"
            stcIndexInfo(3).strFindStr = TresenKubun

        End Sub

        ''' <summary>
        ''' Widths 10, 8, 4 and 1 add up to 23, in the same order as SetIndex.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(3)
            RstcIndexFieldInfo(0).strFiledName = "KettoNum"
            RstcIndexFieldInfo(0).lngSize = 10
            RstcIndexFieldInfo(1).strFiledName = "ChokyoDate"
            RstcIndexFieldInfo(1).lngSize = 8
            RstcIndexFieldInfo(2).strFiledName = "ChokyoTime"
            RstcIndexFieldInfo(2).lngSize = 4
            RstcIndexFieldInfo(3).strFiledName = "TresenKubun"
            RstcIndexFieldInfo(3).lngSize = 1
        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key with the standard race slot order.
    ''' </summary>
    Public Structure JV_WH_BATAIJYU_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Six slots, indices 0 to 5.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Copies Year through RaceNum into the array in order.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Meeting parts without RaceNum, then HappyoTime and HenkoID, for seven keys in total.
    ''' </summary>
    Public Structure JV_WE_WEATHER_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim HappyoTime As String       '発表月日時分
        Dim HenkoID As String       '変更識別
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 6 gives seven slots.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            HappyoTime = ""
            HenkoID = ""
            ReDim stcIndexInfo(6)
        End Sub
        ''' <summary>
        ''' Slots 0 to 4 hold the meeting parts, slot 5 HappyoTime and slot 6 HenkoID.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "HappyoTime"
            stcIndexInfo(5).strFindStr = HappyoTime
            stcIndexInfo(6).strFiledName = "HenkoID"
            stcIndexInfo(6).strFindStr = HenkoID

        End Sub
    End Structure

    ''' <summary>
    ''' Race key plus Umaban, giving seven keys.
    ''' </summary>
    Public Structure JV_AV_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim Umaban As String           '馬番
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 6 for seven slots.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            Umaban = ""
            ReDim stcIndexInfo(6)
        End Sub
        ''' <summary>
        ''' Umaban lands in slot 6, after the six race parts.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum
            stcIndexInfo(6).strFiledName = "Umaban"
            stcIndexInfo(6).strFindStr = Umaban

        End Sub
    End Structure

    ''' <summary>
    ''' Race key followed by HappyoTime and then Umaban, for eight slots.
    ''' </summary>
    Public Structure JV_JC_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim HappyoTime As String       '発表月日時分
        Dim Umaban As String           '馬番
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 7 gives eight elements.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            HappyoTime = ""
            Umaban = ""
            ReDim stcIndexInfo(7)
        End Sub
        ''' <summary>
        ''' HappyoTime sits in slot 6, before Umaban in slot 7; this differs from
        ''' JV_AV_INFO_INDEX_0, where Umaban is in slot 6.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum
            stcIndexInfo(6).strFiledName = "HappyoTime"
            stcIndexInfo(6).strFindStr = HappyoTime
            stcIndexInfo(7).strFiledName = "Umaban"
            stcIndexInfo(7).strFindStr = Umaban
        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key in the standard slot order.
    ''' </summary>
    Public Structure JV_TC_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets six keys and allocates slots 0 to 5.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Copies the six race parts into the array.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key, laid out like the race structures above.
    ''' </summary>
    Public Structure JV_CC_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Six empty keys and a new six-slot array.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Writes the six keys in declaration order.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key with bound 5.
    ''' </summary>
    Public Structure JV_DM_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty keys plus a fresh array; entries from an earlier SetIndex are dropped.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Fills slots 0 to 5 from Year through RaceNum.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' Five keys that stop at Nichiji, with no RaceNum.
    ''' </summary>
    Public Structure JV_YS_SCHEDULE_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報

        ''' <summary>
        ''' Bound 4 gives five slots.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            ReDim stcIndexInfo(4)
        End Sub
        ''' <summary>
        ''' Slots 0 to 4 hold Year, MonthDay, JyoCD, Kaiji, Nichiji.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
        End Sub
    End Structure

    ''' <summary>
    ''' Three keys: KettoNum, SaleCode, FromDate.
    ''' </summary>
    Public Structure JV_HS_SALE_INDEX_0
        Dim KettoNum As String    '血統登録番号
        Dim SaleCode As String     '市場コード
        Dim FromDate As String      '登録年月日
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 2 for three slots.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            SaleCode = ""
            FromDate = ""
            ReDim stcIndexInfo(2)
        End Sub
        ''' <summary>
        ''' Slot order KettoNum, SaleCode, FromDate.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
            stcIndexInfo(1).strFiledName = "SaleCode"
            stcIndexInfo(1).strFindStr = SaleCode
            stcIndexInfo(2).strFiledName = "FromDate"
            stcIndexInfo(2).strFindStr = FromDate

        End Sub
    End Structure


    ''' <summary>
    ''' Single-key structure on KettoNum.
    ''' </summary>
    Public Structure JV_HY_BAMEIORIGIN_INDEX_0
        Dim KettoNum As String    '血統登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty key, one slot.
        ''' </summary>
        Sub Initialize()
            KettoNum = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes KettoNum into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KettoNum"
            stcIndexInfo(0).strFindStr = KettoNum
        End Sub
    End Structure

    ''' <summary>
    ''' Race key plus KettoNum, giving seven slots. Unlike JV_SE_RACE_UMA_INDEX_0, it has no Umaban.
    ''' </summary>
    Public Structure JV_CK_CHAKU_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim KettoNum As String         '血統登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 6 for the seven keys.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            KettoNum = ""
            ReDim stcIndexInfo(6)
        End Sub
        ''' <summary>
        ''' KettoNum goes in slot 6, right after RaceNum.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum
            stcIndexInfo(6).strFiledName = "KettoNum"
            stcIndexInfo(6).strFindStr = KettoNum

        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on HansyokuNum.
    ''' </summary>
    Public Structure JV_BT_KEITO_INDEX_0
        Dim HansyokuNum As String      '繁殖登録番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty key, one-element array.
        ''' </summary>
        Sub Initialize()
            HansyokuNum = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Copies HansyokuNum into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "HansyokuNum"
            stcIndexInfo(0).strFindStr = HansyokuNum
        End Sub
    End Structure

    ''' <summary>
    ''' Name variant keyed on KeitoName.
    ''' </summary>
    Public Structure JV_BT_KEITO_INDEX_1
        Dim KeitoName As String        '系統名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Resets KeitoName and allocates slot 0.
        ''' </summary>
        Sub Initialize()
            KeitoName = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes KeitoName into the lone slot.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "KeitoName"
            stcIndexInfo(0).strFindStr = KeitoName
        End Sub
        ''' <summary>
        ''' One FieldInfo entry: KeitoName, width 36.
        ''' </summary>
        Shared Sub SetFieldInfo(ByRef RstcIndexFieldInfo() As BriraRen.BriraRen.FieldInfo)
            Erase RstcIndexFieldInfo
            ReDim RstcIndexFieldInfo(0)
            RstcIndexFieldInfo(0).strFiledName = "KeitoName"
            RstcIndexFieldInfo(0).lngSize = 36
        End Sub
    End Structure

    ''' <summary>
    ''' Four keys: JyoCD, Kyori, TrackCD, KaishuDate.
    ''' </summary>
    Public Structure JV_CS_COURSE_INDEX_0
        Dim JyoCD As String            '競馬場コード
        Dim Kyori As String            '距離
        Dim TrackCD As String          'トラックコード
        Dim KaishuDate As String         'コース改修年月日
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 3 gives four slots.
        ''' </summary>
        Sub Initialize()
            JyoCD = ""
            Kyori = ""
            TrackCD = ""
            KaishuDate = ""
            ReDim stcIndexInfo(3)
        End Sub
        ''' <summary>
        ''' Slot order JyoCD, Kyori, TrackCD, KaishuDate, the same as the declarations.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "JyoCD"
            stcIndexInfo(0).strFindStr = JyoCD
            stcIndexInfo(1).strFiledName = "Kyori"
            stcIndexInfo(1).strFindStr = Kyori
            stcIndexInfo(2).strFiledName = "TrackCD"
            stcIndexInfo(2).strFindStr = TrackCD
            stcIndexInfo(3).strFiledName = "KaishuDate"
            stcIndexInfo(3).strFindStr = KaishuDate

        End Sub
    End Structure

    ''' <summary>
    ''' Six-part race key in the standard order.
    ''' </summary>
    Public Structure JV_TM_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '競馬場コード
        Dim Kaiji As String            '開催回[第N回]
        Dim Nichiji As String          '開催日目[N日目]
        Dim RaceNum As String          'レース番号
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Six empty keys, indices 0 to 5.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            ReDim stcIndexInfo(5)
        End Sub
        ''' <summary>
        ''' Copies the six race parts into the array.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum

        End Sub
    End Structure

    ''' <summary>
    ''' The smallest date key: only Year and MonthDay.
    ''' </summary>
    Public Structure JV_WF_INFO_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 1 gives two slots.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            ReDim stcIndexInfo(1)
        End Sub
        ''' <summary>
        ''' Year goes in slot 0 and MonthDay in slot 1.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
        End Sub
    End Structure

    ''' <summary>
    ''' Race key plus KettoNum and ShutsubaTohyoJun, giving eight keys.
    ''' </summary>
    Public Structure JV_JG_JOGAIBA_INDEX_0
        Dim Year As String             '開催年
        Dim MonthDay As String         '開催月日
        Dim JyoCD As String            '場コード
        Dim Kaiji As String            '開催回
        Dim Nichiji As String          '開催日目
        Dim RaceNum As String          'レース番号
        Dim KettoNum As String         '血統番号
        Dim ShutsubaTohyoJun As String    '出馬投票受付順番
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Bound 7 gives eight slots.
        ''' </summary>
        Sub Initialize()
            Year = ""
            MonthDay = ""
            JyoCD = ""
            Kaiji = ""
            Nichiji = ""
            RaceNum = ""
            KettoNum = ""
            ShutsubaTohyoJun = ""
            ReDim stcIndexInfo(7)
        End Sub
        ''' <summary>
        ''' KettoNum goes in slot 6 and ShutsubaTohyoJun in slot 7, after the six race parts.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Year"
            stcIndexInfo(0).strFindStr = Year
            stcIndexInfo(1).strFiledName = "MonthDay"
            stcIndexInfo(1).strFindStr = MonthDay
            stcIndexInfo(2).strFiledName = "JyoCD"
            stcIndexInfo(2).strFindStr = JyoCD
            stcIndexInfo(3).strFiledName = "Kaiji"
            stcIndexInfo(3).strFindStr = Kaiji
            stcIndexInfo(4).strFiledName = "Nichiji"
            stcIndexInfo(4).strFindStr = Nichiji
            stcIndexInfo(5).strFiledName = "RaceNum"
            stcIndexInfo(5).strFindStr = RaceNum
            stcIndexInfo(6).strFiledName = "KettoNum"
            stcIndexInfo(6).strFindStr = KettoNum
            stcIndexInfo(7).strFiledName = "ShutsubaTohyoJun"
            stcIndexInfo(7).strFindStr = ShutsubaTohyoJun

        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on Fukusyoku.
    ''' </summary>
    Public Structure FUKU_IMG_INDEX_0
        Dim Fukusyoku As String            '服色[馬主決定部分]
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Empty key, one slot.
        ''' </summary>
        Sub Initialize()
            Fukusyoku = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Writes Fukusyoku into slot 0.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Fukusyoku"
            stcIndexInfo(0).strFindStr = Fukusyoku

        End Sub
    End Structure

    ''' <summary>
    ''' Single-key structure on Course.
    ''' </summary>
    Public Structure COURSE_IMG_INDEX_0
        Dim Course As String            'コース名
        Dim stcIndexInfo() As BriraRen.BriraRen.SelectInfo  '検索情報
        ''' <summary>
        ''' Clears Course and allocates one slot.
        ''' </summary>
        Sub Initialize()
            Course = ""
            ReDim stcIndexInfo(0)
        End Sub
        ''' <summary>
        ''' Copies Course into slot 0; calling this before Initialize throws, because the array is
        ''' Nothing.
        ''' </summary>
        Sub SetIndex()
            stcIndexInfo(0).strFiledName = "Course"
            stcIndexInfo(0).strFindStr = Course

        End Sub
    End Structure

End Module
