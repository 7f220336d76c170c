''' <summary>
''' Holds the column layout of the race detail table JV_RA_RACE and the steps that move the table to
''' the new layout: back up the old table, create the new one, then copy the rows across.
''' </summary>
Public Class clsJV_RA_RACE

    '========================================================
    'テーブル
    '========================================================
    Public Shared gstrTNM_JvRaRace As String = "JV_RA_RACE"
    ''' <summary>
    ''' The old table is renamed to this name during the upgrade, and the transfer reads its rows
    ''' from here. Both upgrade functions must use the same name.
    ''' </summary>
    Public Shared gstrTNM_BkupJvRaRace As String = "JV4X0_RA_RACE"


    '***********************************
    'TABLE:JV_RA_RACE RA提供データ(4.X.0.0)
    '***********************************

    Public Shared Function GfnRaceDetailTable() As Boolean
        Dim lFields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try

            ' The column list comes only from MfnGetFields, so the first-time create and the
            ' upgrade always build the same layout.
            lFields = MfnGetFields()


            'TABLE作成処理
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvRaRace, lFields) = False Then
                ' Per the comment below, error code 11 means the table already exists. Treating it
                ' as success lets this run at every start-up without failing on an existing
                ' database.
                If clsDbCreate.gBriraRen.ErrCode = 11 Then
                    'すでに存在する場合
                    Return True
                Else
                    ' Any other create failure returns False without raising an error, so the
                    ' caller must check the result.
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns the columns in table order, one entry per record item from 0001 to 0110, plus crlf.
    ''' The array index decides the column position, so an item added in the middle moves every
    ''' column after it.
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim lFields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' An upper bound of 110 gives 111 slots (indices 0 to 110): 110 record items plus
            ' crlf. Adding a column needs this bound raised, or the last assignment runs past the
            ' end of the array.
            ReDim lFields(110)

            'リスト内容
            '0001 レコード種別 required recped
            '0002 データ区分 required datakubun
            '0003 データ作成年月日 required mkymd
            '0004 開催_年 required kaisaiy
            '0005 開催_月日 required kaisaimd
            '0006 競馬場コード required jyocd
            '0007 開催回[第N回] required kaiji
            '0008 開催日目[N日目] required nichiji
            '0009 レース番号 required racenum
            '0010 曜日コード required youbicd
            '0011 競走特殊条件コード required tokunum
            '0012 競走名本題 required hondai
            '0013 競走名副題 required fukudai
            '0014 競走名カッコ内 required kakko
            '0015 競走名本題欧字 required hondaieng
            '0016 競走名副題欧字 required fukudaieng
            '0017 競走名カッコ内欧字 required kakkoeng
            '0018 競走名略称１０文字 required ryakusyo10
            '0019 競走名略称６文字 required ryakusyo6
            '0020 競走名略称３文字 required ryakusyo3
            '0021 競走名区分 required kubun
            '0022 重賞回[第N回] required nkai
            '0023 グレードコード required gradecd
            '0024 グレードコード（変更前） required gradecdbefore
            '0025 競走種別コード required syubetucd
            '0026 競走記号コード required kigocd
            '0027 重量種別コード required jyuryocd
            '0028 競走条件コード_2歳 required jyokencd1
            '0029 競走条件コード_3歳 required jyokencd2
            '0030 競走条件コード_4歳 required jyokencd3
            '0031 競走条件コード_5歳以上 required jyokencd4
            '0032 競走条件コード_最若年 required jyokencd5
            '0033 競走条件名称 required jyokenname
            '0034 距離 required kyori
            '0035 距離（変更前） required kyoribefore
            '0036 トラックコード required trackcd
            '0037 トラックコード（変更前） required trackcdbefore
            '0038 コース区分_芝A／芝B／芝C／ダートA／ダートB（障害含む） required coursekubuncd
            '0039 コース区分（変更前）_芝A／芝B／芝C／ダートA／ダートB（障害含む） required coursekubuncdbefore
            '0040 本賞金_1着（万円） required honsyokin1
            '0041 本賞金_2着（万円） required honsyokin2
            '0042 本賞金_3着（万円） required honsyokin3
            '0043 本賞金_4着（万円） required honsyokin4
            '0044 本賞金_5着（万円） required honsyokin5
            '0045 本賞金_6着（万円） required honsyokin6
            '0046 本賞金_7着（万円） required honsyokin7
            '0047 本賞金（変更前）_1着（万円） required honsyokinbefore1
            '0048 本賞金（変更前）_2着（万円） required honsyokinbefore2
            '0049 本賞金（変更前）_3着（万円） required honsyokinbefore3
            '0050 本賞金（変更前）_4着（万円） required honsyokinbefore4
            '0051 本賞金（変更前）_5着（万円） required honsyokinbefore5
            '0052 付加賞金_1着（万円） required fukasyokin1
            '0053 付加賞金_2着（万円） required fukasyokin2
            '0054 付加賞金_3着（万円） required fukasyokin3
            '0055 付加賞金_4着（万円） required fukasyokin4
            '0056 付加賞金_5着（万円） required fukasyokin5
            '0057 付加賞金（変更前）_1着（万円） required fukasyokinbefore1
            '0058 付加賞金（変更前）_2着（万円） required fukasyokinbefore2
            '0059 付加賞金（変更前）_3着（万円） required fukasyokinbefore3
            '0060 発走時刻 required hassotime
            '0061 発走時刻（変更前） required hassotimebefore
            '0062 登録頭数 required torokutosu
            '0063 出走頭数 required syussotosu
            '0064 入線頭数 required nyusentosu
            '0065 天候コード required tenkocd
            '0066 芝馬場状態コード required sibababacd
            '0067 ダート馬場状態コード required dirtbababacd
            '0068 ラップタイム required laptime_1
            '0069 ラップタイム required laptime_2
            '0070 ラップタイム required laptime_3
            '0071 ラップタイム required laptime_4
            '0072 ラップタイム required laptime_5
            '0073 ラップタイム required laptime_6
            '0074 ラップタイム required laptime_7
            '0075 ラップタイム required laptime_8
            '0076 ラップタイム required laptime_9
            '0077 ラップタイム required laptime_10
            '0078 ラップタイム required laptime_11
            '0079 ラップタイム required laptime_12
            '0080 ラップタイム required laptime_13
            '0081 ラップタイム required laptime_14
            '0082 ラップタイム required laptime_15
            '0083 ラップタイム required laptime_16
            '0084 ラップタイム required laptime_17
            '0085 ラップタイム required laptime_18
            '0086 ラップタイム required laptime_19
            '0087 ラップタイム required laptime_20
            '0088 ラップタイム required laptime_21
            '0089 ラップタイム required laptime_22
            '0090 ラップタイム required laptime_23
            '0091 ラップタイム required laptime_24
            '0092 ラップタイム required laptime_25
            '0093 障害マイルタイム required syogaimiletime
            '0094 前半3ハロンタイム required haronTime_S3
            '0095 前半4ハロンタイム required haronTime_S4
            '0096 後半3ハロンタイム required haronTime_L3
            '0097 後半4ハロンタイム required haronTime_L4
            '0098 コーナー通過順位_1コーナー required corner1
            '0099 コーナー通過順位_1コーナー 内／中／外 required syukaisu1
            '0100 コーナー通過順位_1コーナー （順位／馬番）×頭数分 required jyuni1
            '0101 コーナー通過順位_2コーナー required corner2
            '0102 コーナー通過順位_2コーナー 内／中／外 required syukaisu2
            '0103 コーナー通過順位_2コーナー （順位／馬番）×頭数分 required jyuni2
            '0104 コーナー通過順位_3コーナー required corner3
            '0105 コーナー通過順位_3コーナー 内／中／外 required syukaisu3
            '0106 コーナー通過順位_3コーナー （順位／馬番）×頭数分 required jyuni3
            '0107 コーナー通過順位_4コーナー required corner4
            '0108 コーナー通過順位_4コーナー 内／中／外 required syukaisu4
            '0109 コーナー通過順位_4コーナー （順位／馬番）×頭数分 required jyuni4
            '0110 レコードアップ区分 required recordupkubun
            '0000 CRLF required crlf

            '登録レコード定義

            Dim lndx As Integer = 0

            'Primary Key について備忘録
            '0:プライマリキーでない（エラーにならない)
            '1:開催及びレース単位で１レコードになっている項目
            '2:開催及びレース単位でもなく１レコードになっていない項目で、まれに複数レコードになっているケースで利用する。
            '3:馬ごとの情報で１レコードとなっている項目(馬情報を持つ際は、馬単位の情報と一緒に取得する) 
            '4:開催及びレース単位でもなく１レコードになっていない項目で、まれに複数レコードになっているケースで利用する。

            '0001 レコード種別 required recped
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0002 データ区分 required datakubun
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0003 データ作成年月日 required mkymd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0004 開催_年 required kaisaiy
            lndx += 1
            ' Year, MonthDay, JyoCD, Kaiji, Nichiji and RaceNum are the only key columns, so there
            ' is one row per race. The same six columns select rows in
            ' GfnRaceDetailTableTransfer_4X0. The memo above lists kinds 1 to 4, but this table
            ' only uses YES and NO.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0005 開催_月日 required kaisaimd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0006 競馬場コード required jyocd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0007 開催回[第N回] required kaiji
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0008 開催日目[N日目] required nichiji
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0009 レース番号 required racenum
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.YES)

            '0010 曜日コード required youbicd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("YoubiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0011 競走特殊条件コード required tokunum
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("TokuNum", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0012 競走名本題 required hondai
            lndx += 1
            ' Hondai, Fukudai and Kakko are 60 wide, and their Eng counterparts below are 120,
            ' twice as wide.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Hondai", 60, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0013 競走名副題 required fukudai
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukudai", 60, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0014 競走名カッコ内 required kakko
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Kakko", 60, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0015 競走名本題欧字 required hondaieng
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HondaiEng", 120, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0016 競走名副題欧字 required fukudaieng
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("FukudaiEng", 120, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0017 競走名カッコ内欧字 required kakkoeng
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("KakkoEng", 120, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0018 競走名略称１０文字 required ryakusyo10
            lndx += 1
            ' The width 20 is twice the 10 in the item name. Ryakusyo6 (12) and Ryakusyo3 (6)
            ' follow the same ratio.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Ryakusyo10", 20, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0019 競走名略称６文字 required ryakusyo6
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Ryakusyo6", 12, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0020 競走名略称３文字 required ryakusyo3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Ryakusyo3", 6, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0021 競走名区分 required kubun
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Kubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0022 重賞回[第N回] required nkai
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Nkai", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0023 グレードコード required gradecd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("GradeCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0024 グレードコード（変更前） required gradecdbefore
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("GradeCDBefore", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0025 競走種別コード required syubetucd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("SyubetuCD", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0026 競走記号コード required kigocd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("KigoCD", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0027 重量種別コード required jyuryocd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyuryoCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0028 競走条件コード_2歳 required jyokencd1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenCD1", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0029 競走条件コード_3歳 required jyokencd2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenCD2", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0030 競走条件コード_4歳 required jyokencd3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenCD3", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0031 競走条件コード_5歳以上 required jyokencd4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenCD4", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0032 競走条件コード_最若年 required jyokencd5
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenCD5", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0033 競走条件名称 required jyokenname
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("JyokenName", 60, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0034 距離 required kyori
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Kyori", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0035 距離（変更前） required kyoribefore
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("KyoriBefore", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0036 トラックコード required trackcd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("TrackCD", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0037 トラックコード（変更前） required trackcdbefore
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("TrackCDBefore", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0038 コース区分_芝A／芝B／芝C／ダートA／ダートB（障害含む） required coursekubuncd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("CourseKubunCD", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0039 コース区分（変更前）_芝A／芝B／芝C／ダートA／ダートB（障害含む） required coursekubuncdbefore
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("CourseKubunCDBefore", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0040 本賞金_1着（万円） required honsyokin1
            lndx += 1
            ' Honsyokin has seven places (1 to 7), but HonsyokinBefore has five, Fukasyokin five
            ' and FukasyokinBefore three. The column counts differ on purpose from one group to
            ' the next, so don't make them match.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin1", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0041 本賞金_2着（万円） required honsyokin2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin2", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0042 本賞金_3着（万円） required honsyokin3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin3", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0043 本賞金_4着（万円） required honsyokin4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin4", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0044 本賞金_5着（万円） required honsyokin5
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin5", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0045 本賞金_6着（万円） required honsyokin6
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin6", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0046 本賞金_7着（万円） required honsyokin7
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Honsyokin7", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0047 本賞金（変更前）_1着（万円） required honsyokinbefore1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HonsyokinBefore1", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0048 本賞金（変更前）_2着（万円） required honsyokinbefore2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HonsyokinBefore2", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0049 本賞金（変更前）_3着（万円） required honsyokinbefore3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HonsyokinBefore3", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0050 本賞金（変更前）_4着（万円） required honsyokinbefore4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HonsyokinBefore4", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0051 本賞金（変更前）_5着（万円） required honsyokinbefore5
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HonsyokinBefore5", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0052 付加賞金_1着（万円） required fukasyokin1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukasyokin1", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0053 付加賞金_2着（万円） required fukasyokin2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukasyokin2", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0054 付加賞金_3着（万円） required fukasyokin3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukasyokin3", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0055 付加賞金_4着（万円） required fukasyokin4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukasyokin4", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0056 付加賞金_5着（万円） required fukasyokin5
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Fukasyokin5", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0057 付加賞金（変更前）_1着（万円） required fukasyokinbefore1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("FukasyokinBefore1", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0058 付加賞金（変更前）_2着（万円） required fukasyokinbefore2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("FukasyokinBefore2", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0059 付加賞金（変更前）_3着（万円） required fukasyokinbefore3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("FukasyokinBefore3", 8, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0060 発走時刻 required hassotime
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HassoTime", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0061 発走時刻（変更前） required hassotimebefore
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HassoTimeBefore", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0062 登録頭数 required torokutosu
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("TorokuTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0063 出走頭数 required syussotosu
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("SyussoTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0064 入線頭数 required nyusentosu
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("NyusenTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0065 天候コード required tenkocd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("TenkoCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0066 芝馬場状態コード required sibababacd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("SibaBabaCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0067 ダート馬場状態コード required dirtbababacd
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("DirtBabaCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0068 ラップタイム required laptime_1
            lndx += 1
            ' LapTime1 to LapTime25 are 25 columns of width 3, which is 75 in total.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime1", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0069 ラップタイム required laptime_2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime2", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0070 ラップタイム required laptime_3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime3", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0071 ラップタイム required laptime_4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime4", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0072 ラップタイム required laptime_5
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime5", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0073 ラップタイム required laptime_6
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime6", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0074 ラップタイム required laptime_7
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime7", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0075 ラップタイム required laptime_8
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime8", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0076 ラップタイム required laptime_9
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime9", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0077 ラップタイム required laptime_10
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime10", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0078 ラップタイム required laptime_11
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime11", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0079 ラップタイム required laptime_12
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime12", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0080 ラップタイム required laptime_13
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime13", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0081 ラップタイム required laptime_14
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime14", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0082 ラップタイム required laptime_15
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime15", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0083 ラップタイム required laptime_16
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime16", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0084 ラップタイム required laptime_17
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime17", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0085 ラップタイム required laptime_18
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime18", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0086 ラップタイム required laptime_19
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime19", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0087 ラップタイム required laptime_20
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime20", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0088 ラップタイム required laptime_21
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime21", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0089 ラップタイム required laptime_22
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime22", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0090 ラップタイム required laptime_23
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime23", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0091 ラップタイム required laptime_24
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime24", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0092 ラップタイム required laptime_25
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("LapTime25", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0093 障害マイルタイム required syogaimiletime
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("SyogaiMileTime", 4, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0094 前半3ハロンタイム required haronTime_S3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HaronTimeS3", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0095 前半4ハロンタイム required haronTime_S4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HaronTimeS4", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0096 後半3ハロンタイム required haronTime_L3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HaronTimeL3", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0097 後半4ハロンタイム required haronTime_L4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("HaronTimeL4", 3, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0098 コーナー通過順位_1コーナー required corner1
            lndx += 1
            ' Each of the four corners takes three columns (Corner, Syukaisu, Jyuni) of widths 1,
            ' 1 and 70. That is 72 per corner and 288 for all four.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Corner1", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0099 コーナー通過順位_1コーナー 内／中／外 required syukaisu1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Syukaisu1", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0100 コーナー通過順位_1コーナー （順位／馬番）×頭数分 required jyuni1
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Jyuni1", 70, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0101 コーナー通過順位_2コーナー required corner2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Corner2", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0102 コーナー通過順位_2コーナー 内／中／外 required syukaisu2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Syukaisu2", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0103 コーナー通過順位_2コーナー （順位／馬番）×頭数分 required jyuni2
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Jyuni2", 70, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0104 コーナー通過順位_3コーナー required corner3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Corner3", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0105 コーナー通過順位_3コーナー 内／中／外 required syukaisu3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Syukaisu3", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0106 コーナー通過順位_3コーナー （順位／馬番）×頭数分 required jyuni3
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Jyuni3", 70, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0107 コーナー通過順位_4コーナー required corner4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Corner4", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0108 コーナー通過順位_4コーナー 内／中／外 required syukaisu4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Syukaisu4", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0109 コーナー通過順位_4コーナー （順位／馬番）×頭数分 required jyuni4
            lndx += 1
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("Jyuni4", 70, BriraRen.BriraRen.PRIMARY_KEY.NO)

            '0110 レコードアップ区分 required recordupkubun
            lndx += 1
            ' RecordUpKubun is item 0110, the last record item. Its index is 109, which leaves
            ' index 110 for crlf.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("RecordUpKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NO)


            '0000 CRLF required crlf
            lndx += 1
            ' crlf is stored as a real column of width 2. It counts toward the 111 slots of the
            ' array and toward the total width.
            lFields(lndx) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NO)

            ' The widths above add up to 1272: 1270 for the record items plus 2 for crlf. This is
            ' the same number passed in GfnRaceDetailTableTransfer_4X0, so check that literal
            ' whenever a width changes here.
            Return lFields

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' TABLE:JV_RA_RACE　更新前にテーブルのバックアップのために呼び出される
    ''' </summary>
    Public Shared Function GfnRaceDetailTableUpdate_4X0() As Boolean
        ' lFields is filled only after the move succeeds, so a failed move never reaches the
        ' create.
        Dim lFields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'UPDATE TABLE
            If clsJvCommon.gfnTableMove(gstrTNM_JvRaRace, gstrTNM_BkupJvRaRace) = False Then
                ' If the move fails, the function returns before any create, so the existing table
                ' stays where it is.
                Return False
            End If

            'CREATE 
            lFields = MfnGetFields()

            ' Unlike GfnRaceDetailTable, error code 11 is not accepted here. If a table with the
            ' live name still exists after the move, the upgrade reports failure.
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvRaRace, lFields) = False Then
                ' At this point the old rows sit only in the backup table. The live table may be
                ' missing until the create succeeds.
                Return False
            End If

            ' Success means the live table is empty with the new layout.
            ' GfnRaceDetailTableTransfer_4X0 must run next to fill it from the backup table.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' 4.X.0バックアップテーブルから更新するテーブルへデータ移行する
    ''' </summary>
    Public Shared Function GfnRaceDetailTableTransfer_4X0() As Boolean
        ' The same six key columns are passed for both the source and the target, so rows match on
        ' Year, MonthDay, JyoCD, Kaiji, Nichiji and RaceNum in both tables.
        Dim lSelFields() As BriraRen.BriraRen.SelectInfo = Nothing
        ' Has the layout of the old JV_RA_RACE structure, which is the shape of the rows in the
        ' backup table.
        Dim lData4X0 As JVLink_Stluct_4X0.JV_RA_RACE
        lData4X0 = Nothing

        Try
            ' An upper bound of 5 gives six slots, one for each key column below. A new key column
            ' needs this bound raised and one more entry added.
            ReDim lSelFields(5)
            ' The order Year, MonthDay, JyoCD, Kaiji, Nichiji, RaceNum follows the order in which
            ' MfnGetFields declares the key columns.
            lSelFields(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            lSelFields(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            lSelFields(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            lSelFields(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            lSelFields(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            lSelFields(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' Reads from the backup table and writes into the live table. It must run after
            ' GfnRaceDetailTableUpdate_4X0, or the backup table it reads from won't exist. 1272
            ' equals the total column width worked out in MfnGetFields.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvRaRace, lSelFields, gstrTNM_JvRaRace, lSelFields, lData4X0, 1272, False, "Year", True) = False Then
                ' A failed transfer leaves the backup table in place, so the old rows can still be
                ' reached under gstrTNM_BkupJvRaRace.
                Return False
            End If
            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

End Class
