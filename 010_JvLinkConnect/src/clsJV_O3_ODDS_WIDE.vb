Imports JvLinkConnect.clsTbCreate
Imports JvLinkConnect.clsJvCommon
Imports JvLinkConnect.clsDbCreate
Imports JvLinkConnect.JVLink_Stluct_4X0


''' <summary>
''' Creates, upgrades and refills the wide odds table. The upgrade is two calls that must run in
''' order: GfnOdds3TableUpdate_4X0, then GfnOdds3TableTransfer_4X0. GfnOdds3Table alone does not
''' upgrade an existing table.
''' </summary>
Public Class clsJV_O3_ODDS_WIDE
    ''' <summary>
    ''' This is the live table name. It is Shared and not ReadOnly, so every method reads whatever
    ''' value it holds at call time.
    ''' </summary>
    Public Shared gstrTNM_JvO3OddsWide As String = "JV_O3_ODDS_WIDE"
    ''' <summary>
    ''' This is the name the old table is moved to before the new layout is created, and the
    ''' transfer step reads from it. It must differ from gstrTNM_JvO3OddsWide, or the move and the
    ''' create would both target one name.
    ''' </summary>
    Public Shared gstrTNM_BkupJvO3OddsWide As String = "JV4X0_O3_ODDS_WIDE"

    ''' <summary>
    ''' JV_O3_ODDS_WIDEテーブル作成
    ''' </summary>
    Public Shared Function GfnOdds3Table() As Boolean
        ' CreateCol stays Nothing until MfnGetFields returns. If MfnGetFields throws, control goes
        ' straight to the Catch, so TableCreate is never reached and no table is created from a
        ' missing or partial column list.
        Dim CreateCol() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' ErrCode is read from the shared gBriraRen object right after TableCreate returns False.
        ' Keep those two steps next to each other. Another call on gBriraRen placed between them
        ' could replace the code that decides whether an existing table counts as success.
        Try
            'カラム情報の取得
            CreateCol = MfnGetFields()

            'テーブル作成
            If gBriraRen.TableCreate(gstrTNM_JvO3OddsWide, CreateCol) = False Then
                ' A table that already exists counts as success, so calling this on every start
                ' does nothing further to an existing table. Its layout is not compared with
                ' MfnGetFields. A table still in the old layout also passes here, and only
                ' GfnOdds3TableUpdate_4X0 changes it. Any other create failure returns False.
                If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    'テーブルがすでに存在した場合
                    Return True
                Else
                    ' The False result carries no reason of its own, and nothing is logged here. A
                    ' caller that needs the cause has to read gBriraRen.ErrCode itself, before it
                    ' makes any further call on gBriraRen.
                    Return False
                End If
            Else
                ' A fresh create leaves an empty table in the layout from MfnGetFields.
                Return True
            End If

        Catch myEx As Exception
            ' Failures of TableCreate come back as False, but exceptions from MfnGetFields or
            ' TableCreate are passed up to the caller. Callers must handle both outcomes.
            Throw myEx
        End Try

    End Function

    ''' <summary>
    ''' JV_O3_ODDS_WIDEのカラム情報を返す
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' ReDim below replaces this Nothing with a new 630-slot array, so each call returns an
        ' array of its own. GfnOdds3Table and GfnOdds3TableUpdate_4X0 each receive a separate
        ' array, and a change one caller makes to its array does not reach the other.
        Dim CreateCol() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' The assignments run in index order from 0 to 629, with no skipping and no retry. When
        ' one GfnSetFieldInfo call throws, the index being built at that moment identifies the
        ' failing column, and no later column is built.
        Try
            ' The upper bound 629 gives 630 slots, indices 0 to 629. They hold 16 header columns
            ' (0-15), then 153 groups of four (16-627, because 153 × 4 = 612), then the vote total
            ' (628) and the record separator (629), so 16 + 612 + 2 = 630. To add or remove a
            ' column, change this bound and renumber every later index. If the bound is too small,
            ' an assignment throws IndexOutOfRangeException. If it is too large, the extra slots
            ' stay Nothing.
            ReDim CreateCol(629)

            ' Only indices 3-8 are PRIMARYKEY_YES: Year, MonthDay, JyoCD, Kaiji, Nichiji and
            ' RaceNum. So the key identifies a race, and RecordSpec, DataKubun and MakeDate are
            ' ordinary columns. Two records for the same race that differ only in DataKubun or
            ' MakeDate share one key.
            CreateCol(0) = GfnSetFieldInfo("RecordSpec", STRING_LEN, PRIMARYKEY_NO)                       'レコード種別
            ' RecordSpec, DataKubun and MakeDate each take their width from a different constant:
            ' STRING_LEN, KUBUN_LEN and DATE_LEN. Changing one of those constants resizes only its
            ' own column among these first three.
            CreateCol(1) = GfnSetFieldInfo("DataKubun", KUBUN_LEN, PRIMARYKEY_NO)                         'データ区分
            ' Indices 0-2 are the only columns before the key. Inserting a column anywhere up to
            ' here moves the key to 4-9 and group 1 to 17, and pushes the trailing pair to 629 and
            ' 630. Every later literal index and the ReDim bound would then have to change
            ' together.
            CreateCol(2) = GfnSetFieldInfo("MakeDate", DATE_LEN, PRIMARYKEY_NO)                           'データ作成年月日
            ' The six key column names must match, character for character, the plain strings in
            ' the select list of GfnOdds3TableTransfer_4X0. Renaming one here without renaming it
            ' there breaks the transfer.
            CreateCol(3) = GfnSetFieldInfo("Year", STRING_YAER_LEN, PRIMARYKEY_YES)                       '開催年
            ' The key columns appear here in the order Year, MonthDay, JyoCD, Kaiji, Nichiji,
            ' RaceNum, and the select list in GfnOdds3TableTransfer_4X0 uses the same order. So
            ' SelectCol(k) names the column at CreateCol(k + 3). For MonthDay, k = 1 gives
            ' CreateCol(4).
            CreateCol(4) = GfnSetFieldInfo("MonthDay", STRING_DAY_LEN, PRIMARYKEY_YES)                    '開催月日
            ' JYOCD_LEN is used for this column only among all 630, so changing it resizes JyoCD
            ' alone. Its partner in the transfer is SelectCol(2), and 2 + 3 = 5 matches this
            ' index.
            CreateCol(5) = GfnSetFieldInfo("JyoCD", JYOCD_LEN, PRIMARYKEY_YES)                            '競馬場コード
            ' Kaiji at 6 pairs with SelectCol(3). KAIJI_LEN, like JYOCD_LEN, occurs only once in
            ' this list, so a change to it touches no other column here.
            CreateCol(6) = GfnSetFieldInfo("Kaiji", KAIJI_LEN, PRIMARYKEY_YES)                            '開催回次[第N回]
            ' Nichiji at 7 pairs with SelectCol(4). Its width NICHIJI_LEN is used for no other
            ' column in this list.
            CreateCol(7) = GfnSetFieldInfo("Nichiji", NICHIJI_LEN, PRIMARYKEY_YES)                        '開催日次[N日目]
            ' RaceNum pairs with SelectCol(5), the last slot of that six-entry array. Adding a
            ' seventh key column would mean growing this list and the transfer's select list
            ' together, in the same order, or the k + 3 mapping between them breaks.
            CreateCol(8) = GfnSetFieldInfo("RaceNum", RACENUM_LEN, PRIMARYKEY_YES)                        '競走番号
            ' The vote close time is split into four columns, each two characters wide. The width
            ' 2 is written as a literal, so changing a shared length constant does not change it.
            CreateCol(9) = GfnSetFieldInfo("Month", 2, PRIMARYKEY_NO)                                     '投票締切月日時分
            ' Month, Day, Hour and Minute fill indices 9-12 in that order. At a width of 2 each,
            ' the four together span 4 × 2 = 8 characters, and none of them is part of the key.
            CreateCol(10) = GfnSetFieldInfo("Day", 2, PRIMARYKEY_NO)                                      '投票締切月日時分
            ' A further time part added after Minute would take index 13. It would push
            ' TorokuTosu, SyussoTosu, WideFlag and all 153 groups up by one, so the group base 16
            ' would become 17 in every start formula.
            CreateCol(11) = GfnSetFieldInfo("Hour", 2, PRIMARYKEY_NO)                                     '投票締切月日時分
            ' Minute at 12 closes the time block, and the head counts follow at 13 and 14.
            CreateCol(12) = GfnSetFieldInfo("Minute", 2, PRIMARYKEY_NO)                                   '投票締切月日時分
            ' Both head counts take their width from RACENUM_LEN. Changing that constant changes
            ' these two columns and the key column RaceNum together.
            CreateCol(13) = GfnSetFieldInfo("TorokuTosu", RACENUM_LEN, PRIMARYKEY_NO)                     '登録頭数
            ' Of the 16 header columns at 0-15, six are key columns (3-8) and the other ten (0-2
            ' and 9-15) are ordinary. RACENUM_LEN is used three times in the whole list: at 8, 13
            ' and 14.
            CreateCol(14) = GfnSetFieldInfo("SyussoTosu", RACENUM_LEN, PRIMARYKEY_NO)                     '出走頭数
            ' WideFlag at 15 is the last header column. That is why group 1 starts at 16, and why
            ' 16 is the base in every group-start formula used in these comments.
            CreateCol(15) = GfnSetFieldInfo("WideFlag", FLAG_LEN, PRIMARYKEY_NO)                          '発売フラグ
            ' Each combination takes four slots in a row, in the order Kumi, OddsLow, OddsHigh,
            ' Ninki. Group n starts at index 16 + 4 × (n − 1), so group 1 starts at 16 and group 2
            ' at 20. The number in each column name is the group number n, not the array index.
            CreateCol(16) = GfnSetFieldInfo("Kumi1", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】1組めの組番
            ' Within a group the offset from its start is fixed: 0 for Kumi, 1 for OddsLow, 2 for
            ' OddsHigh and 3 for Ninki. To name the column at an index i from 16 to 627, compute i
            ' − 16. Integer division by 4 gives n − 1, and the remainder gives the offset. For i =
            ' 17: 1 \ 4 = 0 and 1 mod 4 = 1, so the column is OddsLow1.
            CreateCol(17) = GfnSetFieldInfo("OddsLow1", WIDEHYO_LEN, PRIMARYKEY_NO)                       '1組めの最低オッズ
            ' For 18: 18 − 16 = 2, and 2 \ 4 = 0 with remainder 2, so this is group 1, offset 2,
            ' OddsHigh1. Both odds columns in a group use WIDEHYO_LEN, so a group's low and high
            ' odds always have equal width.
            CreateCol(18) = GfnSetFieldInfo("OddsHigh1", WIDEHYO_LEN, PRIMARYKEY_NO)                      '1組めの最高オッズ
            ' The rank width 3 is a literal in every group. The odds widths instead come from
            ' WIDEHYO_LEN and the combination width from KUMI_LEN_WIDEHYO, so a change to either
            ' constant reaches all 153 groups at once.
            CreateCol(19) = GfnSetFieldInfo("Ninki1", 3, PRIMARYKEY_NO)                                   '1組めの人気順
            ' From group 2 on, every group repeats the widths of group 1 without change. Only the
            ' name suffix rises, by 1, and the index, by 4. A copying slip shows up as a suffix
            ' that differs from (index − 16) \ 4 + 1.
            CreateCol(20) = GfnSetFieldInfo("Kumi2", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】2組めの組番
            CreateCol(21) = GfnSetFieldInfo("OddsLow2", WIDEHYO_LEN, PRIMARYKEY_NO)                       '2組めの最低オッズ
            CreateCol(22) = GfnSetFieldInfo("OddsHigh2", WIDEHYO_LEN, PRIMARYKEY_NO)                      '2組めの最高オッズ
            CreateCol(23) = GfnSetFieldInfo("Ninki2", 3, PRIMARYKEY_NO)                                   '2組めの人気順
            ' For 24: (24 − 16) \ 4 + 1 = 3 with remainder 0, so Kumi3 belongs at this index.
            CreateCol(24) = GfnSetFieldInfo("Kumi3", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】3組めの組番
            CreateCol(25) = GfnSetFieldInfo("OddsLow3", WIDEHYO_LEN, PRIMARYKEY_NO)                       '3組めの最低オッズ
            CreateCol(26) = GfnSetFieldInfo("OddsHigh3", WIDEHYO_LEN, PRIMARYKEY_NO)                      '3組めの最高オッズ
            CreateCol(27) = GfnSetFieldInfo("Ninki3", 3, PRIMARYKEY_NO)                                   '3組めの人気順
            ' After Ninki3 at 27, the array holds 16 + 4 × 3 = 28 filled slots, indices 0-27, so
            ' group 4 starts at 28. In general, group n starts at the number of columns filled
            ' after group n − 1.
            CreateCol(28) = GfnSetFieldInfo("Kumi4", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】4組めの組番
            CreateCol(29) = GfnSetFieldInfo("OddsLow4", WIDEHYO_LEN, PRIMARYKEY_NO)                       '4組めの最低オッズ
            CreateCol(30) = GfnSetFieldInfo("OddsHigh4", WIDEHYO_LEN, PRIMARYKEY_NO)                      '4組めの最高オッズ
            CreateCol(31) = GfnSetFieldInfo("Ninki4", 3, PRIMARYKEY_NO)                                   '4組めの人気順
            ' Every group n ends at 15 + 4n. For group 5 that is 35, where Ninki5 stands three
            ' entries below this Kumi5 at 32.
            CreateCol(32) = GfnSetFieldInfo("Kumi5", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】5組めの組番
            CreateCol(33) = GfnSetFieldInfo("OddsLow5", WIDEHYO_LEN, PRIMARYKEY_NO)                       '5組めの最低オッズ
            CreateCol(34) = GfnSetFieldInfo("OddsHigh5", WIDEHYO_LEN, PRIMARYKEY_NO)                      '5組めの最高オッズ
            CreateCol(35) = GfnSetFieldInfo("Ninki5", 3, PRIMARYKEY_NO)                                   '5組めの人気順
            CreateCol(36) = GfnSetFieldInfo("Kumi6", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】6組めの組番
            CreateCol(37) = GfnSetFieldInfo("OddsLow6", WIDEHYO_LEN, PRIMARYKEY_NO)                       '6組めの最低オッズ
            CreateCol(38) = GfnSetFieldInfo("OddsHigh6", WIDEHYO_LEN, PRIMARYKEY_NO)                      '6組めの最高オッズ
            CreateCol(39) = GfnSetFieldInfo("Ninki6", 3, PRIMARYKEY_NO)                                   '6組めの人気順
            CreateCol(40) = GfnSetFieldInfo("Kumi7", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】7組めの組番
            CreateCol(41) = GfnSetFieldInfo("OddsLow7", WIDEHYO_LEN, PRIMARYKEY_NO)                       '7組めの最低オッズ
            CreateCol(42) = GfnSetFieldInfo("OddsHigh7", WIDEHYO_LEN, PRIMARYKEY_NO)                      '7組めの最高オッズ
            CreateCol(43) = GfnSetFieldInfo("Ninki7", 3, PRIMARYKEY_NO)                                   '7組めの人気順
            CreateCol(44) = GfnSetFieldInfo("Kumi8", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】8組めの組番
            CreateCol(45) = GfnSetFieldInfo("OddsLow8", WIDEHYO_LEN, PRIMARYKEY_NO)                       '8組めの最低オッズ
            CreateCol(46) = GfnSetFieldInfo("OddsHigh8", WIDEHYO_LEN, PRIMARYKEY_NO)                      '8組めの最高オッズ
            CreateCol(47) = GfnSetFieldInfo("Ninki8", 3, PRIMARYKEY_NO)                                   '8組めの人気順
            ' Group 9 starts at 16 + 4 × 8 = 48 and ends at 15 + 4 × 9 = 51.
            CreateCol(48) = GfnSetFieldInfo("Kumi9", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                     '【拡張】9組めの組番
            CreateCol(49) = GfnSetFieldInfo("OddsLow9", WIDEHYO_LEN, PRIMARYKEY_NO)                       '9組めの最低オッズ
            CreateCol(50) = GfnSetFieldInfo("OddsHigh9", WIDEHYO_LEN, PRIMARYKEY_NO)                      '9組めの最高オッズ
            CreateCol(51) = GfnSetFieldInfo("Ninki9", 3, PRIMARYKEY_NO)                                   '9組めの人気順
            ' Group 10 starts at 16 + 4 × 9 = 52. The first ten groups together take 4 × 10 = 40
            ' columns, at indices 16-55.
            CreateCol(52) = GfnSetFieldInfo("Kumi10", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】10組めの組番
            CreateCol(53) = GfnSetFieldInfo("OddsLow10", WIDEHYO_LEN, PRIMARYKEY_NO)                      '10組めの最低オッズ
            CreateCol(54) = GfnSetFieldInfo("OddsHigh10", WIDEHYO_LEN, PRIMARYKEY_NO)                     '10組めの最高オッズ
            ' Ninki10 at 55 = 15 + 4 × 10 closes group 10. After it, 143 groups remain and take
            ' 143 × 4 = 572 more columns. Since 56 + 572 = 628, the count lands exactly on
            ' TotalHyosuWide.
            CreateCol(55) = GfnSetFieldInfo("Ninki10", 3, PRIMARYKEY_NO)                                  '10組めの人気順
            CreateCol(56) = GfnSetFieldInfo("Kumi11", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】11組めの組番
            CreateCol(57) = GfnSetFieldInfo("OddsLow11", WIDEHYO_LEN, PRIMARYKEY_NO)                      '11組めの最低オッズ
            CreateCol(58) = GfnSetFieldInfo("OddsHigh11", WIDEHYO_LEN, PRIMARYKEY_NO)                     '11組めの最高オッズ
            CreateCol(59) = GfnSetFieldInfo("Ninki11", 3, PRIMARYKEY_NO)                                  '11組めの人気順
            ' Group 25 starts at 16 + 4 × 24 = 112.
            CreateCol(60) = GfnSetFieldInfo("Kumi12", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】12組めの組番
            ' For 61: 61 − 16 = 45, and 45 \ 4 = 11 with remainder 1, so this is group 12, offset
            ' 1, OddsLow12.
            CreateCol(61) = GfnSetFieldInfo("OddsLow12", WIDEHYO_LEN, PRIMARYKEY_NO)                      '12組めの最低オッズ
            CreateCol(62) = GfnSetFieldInfo("OddsHigh12", WIDEHYO_LEN, PRIMARYKEY_NO)                     '12組めの最高オッズ
            CreateCol(63) = GfnSetFieldInfo("Ninki12", 3, PRIMARYKEY_NO)                                  '12組めの人気順
            CreateCol(64) = GfnSetFieldInfo("Kumi13", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】13組めの組番
            CreateCol(65) = GfnSetFieldInfo("OddsLow13", WIDEHYO_LEN, PRIMARYKEY_NO)                      '13組めの最低オッズ
            CreateCol(66) = GfnSetFieldInfo("OddsHigh13", WIDEHYO_LEN, PRIMARYKEY_NO)                     '13組めの最高オッズ
            CreateCol(67) = GfnSetFieldInfo("Ninki13", 3, PRIMARYKEY_NO)                                  '13組めの人気順
            CreateCol(68) = GfnSetFieldInfo("Kumi14", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】14組めの組番
            CreateCol(69) = GfnSetFieldInfo("OddsLow14", WIDEHYO_LEN, PRIMARYKEY_NO)                      '14組めの最低オッズ
            CreateCol(70) = GfnSetFieldInfo("OddsHigh14", WIDEHYO_LEN, PRIMARYKEY_NO)                     '14組めの最高オッズ
            CreateCol(71) = GfnSetFieldInfo("Ninki14", 3, PRIMARYKEY_NO)                                  '14組めの人気順
            ' Group 15 starts at 16 + 4 × 14 = 72. Groups 1-15 fill indices 16-75.
            CreateCol(72) = GfnSetFieldInfo("Kumi15", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】15組めの組番
            CreateCol(73) = GfnSetFieldInfo("OddsLow15", WIDEHYO_LEN, PRIMARYKEY_NO)                      '15組めの最低オッズ
            CreateCol(74) = GfnSetFieldInfo("OddsHigh15", WIDEHYO_LEN, PRIMARYKEY_NO)                     '15組めの最高オッズ
            CreateCol(75) = GfnSetFieldInfo("Ninki15", 3, PRIMARYKEY_NO)                                  '15組めの人気順
            CreateCol(76) = GfnSetFieldInfo("Kumi16", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】16組めの組番
            CreateCol(77) = GfnSetFieldInfo("OddsLow16", WIDEHYO_LEN, PRIMARYKEY_NO)                      '16組めの最低オッズ
            CreateCol(78) = GfnSetFieldInfo("OddsHigh16", WIDEHYO_LEN, PRIMARYKEY_NO)                     '16組めの最高オッズ
            CreateCol(79) = GfnSetFieldInfo("Ninki16", 3, PRIMARYKEY_NO)                                  '16組めの人気順
            CreateCol(80) = GfnSetFieldInfo("Kumi17", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】17組めの組番
            CreateCol(81) = GfnSetFieldInfo("OddsLow17", WIDEHYO_LEN, PRIMARYKEY_NO)                      '17組めの最低オッズ
            CreateCol(82) = GfnSetFieldInfo("OddsHigh17", WIDEHYO_LEN, PRIMARYKEY_NO)                     '17組めの最高オッズ
            CreateCol(83) = GfnSetFieldInfo("Ninki17", 3, PRIMARYKEY_NO)                                  '17組めの人気順
            CreateCol(84) = GfnSetFieldInfo("Kumi18", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】18組めの組番
            CreateCol(85) = GfnSetFieldInfo("OddsLow18", WIDEHYO_LEN, PRIMARYKEY_NO)                      '18組めの最低オッズ
            CreateCol(86) = GfnSetFieldInfo("OddsHigh18", WIDEHYO_LEN, PRIMARYKEY_NO)                     '18組めの最高オッズ
            CreateCol(87) = GfnSetFieldInfo("Ninki18", 3, PRIMARYKEY_NO)                                  '18組めの人気順
            CreateCol(88) = GfnSetFieldInfo("Kumi19", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】19組めの組番
            CreateCol(89) = GfnSetFieldInfo("OddsLow19", WIDEHYO_LEN, PRIMARYKEY_NO)                      '19組めの最低オッズ
            CreateCol(90) = GfnSetFieldInfo("OddsHigh19", WIDEHYO_LEN, PRIMARYKEY_NO)                     '19組めの最高オッズ
            CreateCol(91) = GfnSetFieldInfo("Ninki19", 3, PRIMARYKEY_NO)                                  '19組めの人気順
            ' Group 20 starts at 16 + 4 × 19 = 92, and 133 groups follow it.
            CreateCol(92) = GfnSetFieldInfo("Kumi20", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】20組めの組番
            CreateCol(93) = GfnSetFieldInfo("OddsLow20", WIDEHYO_LEN, PRIMARYKEY_NO)                      '20組めの最低オッズ
            CreateCol(94) = GfnSetFieldInfo("OddsHigh20", WIDEHYO_LEN, PRIMARYKEY_NO)                     '20組めの最高オッズ
            CreateCol(95) = GfnSetFieldInfo("Ninki20", 3, PRIMARYKEY_NO)                                  '20組めの人気順
            CreateCol(96) = GfnSetFieldInfo("Kumi21", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                    '【拡張】21組めの組番
            CreateCol(97) = GfnSetFieldInfo("OddsLow21", WIDEHYO_LEN, PRIMARYKEY_NO)                      '21組めの最低オッズ
            CreateCol(98) = GfnSetFieldInfo("OddsHigh21", WIDEHYO_LEN, PRIMARYKEY_NO)                     '21組めの最高オッズ
            CreateCol(99) = GfnSetFieldInfo("Ninki21", 3, PRIMARYKEY_NO)                                  '21組めの人気順
            CreateCol(100) = GfnSetFieldInfo("Kumi22", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】22組めの組番
            ' For 101: 101 − 16 = 85, and 85 \ 4 = 21 with remainder 1, so this is group 22,
            ' offset 1, OddsLow22.
            CreateCol(101) = GfnSetFieldInfo("OddsLow22", WIDEHYO_LEN, PRIMARYKEY_NO)                     '22組めの最低オッズ
            CreateCol(102) = GfnSetFieldInfo("OddsHigh22", WIDEHYO_LEN, PRIMARYKEY_NO)                    '22組めの最高オッズ
            CreateCol(103) = GfnSetFieldInfo("Ninki22", 3, PRIMARYKEY_NO)                                 '22組めの人気順
            CreateCol(104) = GfnSetFieldInfo("Kumi23", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】23組めの組番
            CreateCol(105) = GfnSetFieldInfo("OddsLow23", WIDEHYO_LEN, PRIMARYKEY_NO)                     '23組めの最低オッズ
            CreateCol(106) = GfnSetFieldInfo("OddsHigh23", WIDEHYO_LEN, PRIMARYKEY_NO)                    '23組めの最高オッズ
            CreateCol(107) = GfnSetFieldInfo("Ninki23", 3, PRIMARYKEY_NO)                                 '23組めの人気順
            CreateCol(108) = GfnSetFieldInfo("Kumi24", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】24組めの組番
            CreateCol(109) = GfnSetFieldInfo("OddsLow24", WIDEHYO_LEN, PRIMARYKEY_NO)                     '24組めの最低オッズ
            CreateCol(110) = GfnSetFieldInfo("OddsHigh24", WIDEHYO_LEN, PRIMARYKEY_NO)                    '24組めの最高オッズ
            CreateCol(111) = GfnSetFieldInfo("Ninki24", 3, PRIMARYKEY_NO)                                 '24組めの人気順
            CreateCol(112) = GfnSetFieldInfo("Kumi25", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】25組めの組番
            CreateCol(113) = GfnSetFieldInfo("OddsLow25", WIDEHYO_LEN, PRIMARYKEY_NO)                     '25組めの最低オッズ
            CreateCol(114) = GfnSetFieldInfo("OddsHigh25", WIDEHYO_LEN, PRIMARYKEY_NO)                    '25組めの最高オッズ
            CreateCol(115) = GfnSetFieldInfo("Ninki25", 3, PRIMARYKEY_NO)                                 '25組めの人気順
            CreateCol(116) = GfnSetFieldInfo("Kumi26", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】26組めの組番
            CreateCol(117) = GfnSetFieldInfo("OddsLow26", WIDEHYO_LEN, PRIMARYKEY_NO)                     '26組めの最低オッズ
            CreateCol(118) = GfnSetFieldInfo("OddsHigh26", WIDEHYO_LEN, PRIMARYKEY_NO)                    '26組めの最高オッズ
            CreateCol(119) = GfnSetFieldInfo("Ninki26", 3, PRIMARYKEY_NO)                                 '26組めの人気順
            CreateCol(120) = GfnSetFieldInfo("Kumi27", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】27組めの組番
            CreateCol(121) = GfnSetFieldInfo("OddsLow27", WIDEHYO_LEN, PRIMARYKEY_NO)                     '27組めの最低オッズ
            CreateCol(122) = GfnSetFieldInfo("OddsHigh27", WIDEHYO_LEN, PRIMARYKEY_NO)                    '27組めの最高オッズ
            CreateCol(123) = GfnSetFieldInfo("Ninki27", 3, PRIMARYKEY_NO)                                 '27組めの人気順
            CreateCol(124) = GfnSetFieldInfo("Kumi28", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】28組めの組番
            CreateCol(125) = GfnSetFieldInfo("OddsLow28", WIDEHYO_LEN, PRIMARYKEY_NO)                     '28組めの最低オッズ
            CreateCol(126) = GfnSetFieldInfo("OddsHigh28", WIDEHYO_LEN, PRIMARYKEY_NO)                    '28組めの最高オッズ
            CreateCol(127) = GfnSetFieldInfo("Ninki28", 3, PRIMARYKEY_NO)                                 '28組めの人気順
            CreateCol(128) = GfnSetFieldInfo("Kumi29", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】29組めの組番
            CreateCol(129) = GfnSetFieldInfo("OddsLow29", WIDEHYO_LEN, PRIMARYKEY_NO)                     '29組めの最低オッズ
            CreateCol(130) = GfnSetFieldInfo("OddsHigh29", WIDEHYO_LEN, PRIMARYKEY_NO)                    '29組めの最高オッズ
            CreateCol(131) = GfnSetFieldInfo("Ninki29", 3, PRIMARYKEY_NO)                                 '29組めの人気順
            ' Group 30 starts at 16 + 4 × 29 = 132. Groups 1-30 fill indices 16-135.
            CreateCol(132) = GfnSetFieldInfo("Kumi30", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】30組めの組番
            CreateCol(133) = GfnSetFieldInfo("OddsLow30", WIDEHYO_LEN, PRIMARYKEY_NO)                     '30組めの最低オッズ
            CreateCol(134) = GfnSetFieldInfo("OddsHigh30", WIDEHYO_LEN, PRIMARYKEY_NO)                    '30組めの最高オッズ
            CreateCol(135) = GfnSetFieldInfo("Ninki30", 3, PRIMARYKEY_NO)                                 '30組めの人気順
            CreateCol(136) = GfnSetFieldInfo("Kumi31", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】31組めの組番
            CreateCol(137) = GfnSetFieldInfo("OddsLow31", WIDEHYO_LEN, PRIMARYKEY_NO)                     '31組めの最低オッズ
            CreateCol(138) = GfnSetFieldInfo("OddsHigh31", WIDEHYO_LEN, PRIMARYKEY_NO)                    '31組めの最高オッズ
            CreateCol(139) = GfnSetFieldInfo("Ninki31", 3, PRIMARYKEY_NO)                                 '31組めの人気順
            CreateCol(140) = GfnSetFieldInfo("Kumi32", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】32組めの組番
            CreateCol(141) = GfnSetFieldInfo("OddsLow32", WIDEHYO_LEN, PRIMARYKEY_NO)                     '32組めの最低オッズ
            CreateCol(142) = GfnSetFieldInfo("OddsHigh32", WIDEHYO_LEN, PRIMARYKEY_NO)                    '32組めの最高オッズ
            ' For 143: 143 − 16 = 127, and 127 \ 4 = 31 with remainder 3, so this is group 32,
            ' offset 3, Ninki32. Every Ninki column sits at an index that leaves remainder 3 after
            ' subtracting 16: 19, 23, 27 and so on up to 627.
            CreateCol(143) = GfnSetFieldInfo("Ninki32", 3, PRIMARYKEY_NO)                                 '32組めの人気順
            CreateCol(144) = GfnSetFieldInfo("Kumi33", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】33組めの組番
            CreateCol(145) = GfnSetFieldInfo("OddsLow33", WIDEHYO_LEN, PRIMARYKEY_NO)                     '33組めの最低オッズ
            CreateCol(146) = GfnSetFieldInfo("OddsHigh33", WIDEHYO_LEN, PRIMARYKEY_NO)                    '33組めの最高オッズ
            CreateCol(147) = GfnSetFieldInfo("Ninki33", 3, PRIMARYKEY_NO)                                 '33組めの人気順
            CreateCol(148) = GfnSetFieldInfo("Kumi34", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】34組めの組番
            CreateCol(149) = GfnSetFieldInfo("OddsLow34", WIDEHYO_LEN, PRIMARYKEY_NO)                     '34組めの最低オッズ
            CreateCol(150) = GfnSetFieldInfo("OddsHigh34", WIDEHYO_LEN, PRIMARYKEY_NO)                    '34組めの最高オッズ
            CreateCol(151) = GfnSetFieldInfo("Ninki34", 3, PRIMARYKEY_NO)                                 '34組めの人気順
            ' Group 35 starts at 16 + 4 × 34 = 152. After group 35, 118 groups remain.
            CreateCol(152) = GfnSetFieldInfo("Kumi35", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】35組めの組番
            CreateCol(153) = GfnSetFieldInfo("OddsLow35", WIDEHYO_LEN, PRIMARYKEY_NO)                     '35組めの最低オッズ
            CreateCol(154) = GfnSetFieldInfo("OddsHigh35", WIDEHYO_LEN, PRIMARYKEY_NO)                    '35組めの最高オッズ
            CreateCol(155) = GfnSetFieldInfo("Ninki35", 3, PRIMARYKEY_NO)                                 '35組めの人気順
            CreateCol(156) = GfnSetFieldInfo("Kumi36", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】36組めの組番
            CreateCol(157) = GfnSetFieldInfo("OddsLow36", WIDEHYO_LEN, PRIMARYKEY_NO)                     '36組めの最低オッズ
            CreateCol(158) = GfnSetFieldInfo("OddsHigh36", WIDEHYO_LEN, PRIMARYKEY_NO)                    '36組めの最高オッズ
            CreateCol(159) = GfnSetFieldInfo("Ninki36", 3, PRIMARYKEY_NO)                                 '36組めの人気順
            CreateCol(160) = GfnSetFieldInfo("Kumi37", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】37組めの組番
            CreateCol(161) = GfnSetFieldInfo("OddsLow37", WIDEHYO_LEN, PRIMARYKEY_NO)                     '37組めの最低オッズ
            CreateCol(162) = GfnSetFieldInfo("OddsHigh37", WIDEHYO_LEN, PRIMARYKEY_NO)                    '37組めの最高オッズ
            CreateCol(163) = GfnSetFieldInfo("Ninki37", 3, PRIMARYKEY_NO)                                 '37組めの人気順
            CreateCol(164) = GfnSetFieldInfo("Kumi38", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】38組めの組番
            CreateCol(165) = GfnSetFieldInfo("OddsLow38", WIDEHYO_LEN, PRIMARYKEY_NO)                     '38組めの最低オッズ
            CreateCol(166) = GfnSetFieldInfo("OddsHigh38", WIDEHYO_LEN, PRIMARYKEY_NO)                    '38組めの最高オッズ
            CreateCol(167) = GfnSetFieldInfo("Ninki38", 3, PRIMARYKEY_NO)                                 '38組めの人気順
            CreateCol(168) = GfnSetFieldInfo("Kumi39", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】39組めの組番
            CreateCol(169) = GfnSetFieldInfo("OddsLow39", WIDEHYO_LEN, PRIMARYKEY_NO)                     '39組めの最低オッズ
            CreateCol(170) = GfnSetFieldInfo("OddsHigh39", WIDEHYO_LEN, PRIMARYKEY_NO)                    '39組めの最高オッズ
            CreateCol(171) = GfnSetFieldInfo("Ninki39", 3, PRIMARYKEY_NO)                                 '39組めの人気順
            ' Group 40 starts at 16 + 4 × 39 = 172 and ends at 15 + 4 × 40 = 175.
            CreateCol(172) = GfnSetFieldInfo("Kumi40", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】40組めの組番
            CreateCol(173) = GfnSetFieldInfo("OddsLow40", WIDEHYO_LEN, PRIMARYKEY_NO)                     '40組めの最低オッズ
            CreateCol(174) = GfnSetFieldInfo("OddsHigh40", WIDEHYO_LEN, PRIMARYKEY_NO)                    '40組めの最高オッズ
            CreateCol(175) = GfnSetFieldInfo("Ninki40", 3, PRIMARYKEY_NO)                                 '40組めの人気順
            CreateCol(176) = GfnSetFieldInfo("Kumi41", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】41組めの組番
            CreateCol(177) = GfnSetFieldInfo("OddsLow41", WIDEHYO_LEN, PRIMARYKEY_NO)                     '41組めの最低オッズ
            CreateCol(178) = GfnSetFieldInfo("OddsHigh41", WIDEHYO_LEN, PRIMARYKEY_NO)                    '41組めの最高オッズ
            CreateCol(179) = GfnSetFieldInfo("Ninki41", 3, PRIMARYKEY_NO)                                 '41組めの人気順
            CreateCol(180) = GfnSetFieldInfo("Kumi42", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】42組めの組番
            CreateCol(181) = GfnSetFieldInfo("OddsLow42", WIDEHYO_LEN, PRIMARYKEY_NO)                     '42組めの最低オッズ
            CreateCol(182) = GfnSetFieldInfo("OddsHigh42", WIDEHYO_LEN, PRIMARYKEY_NO)                    '42組めの最高オッズ
            CreateCol(183) = GfnSetFieldInfo("Ninki42", 3, PRIMARYKEY_NO)                                 '42組めの人気順
            CreateCol(184) = GfnSetFieldInfo("Kumi43", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】43組めの組番
            CreateCol(185) = GfnSetFieldInfo("OddsLow43", WIDEHYO_LEN, PRIMARYKEY_NO)                     '43組めの最低オッズ
            CreateCol(186) = GfnSetFieldInfo("OddsHigh43", WIDEHYO_LEN, PRIMARYKEY_NO)                    '43組めの最高オッズ
            CreateCol(187) = GfnSetFieldInfo("Ninki43", 3, PRIMARYKEY_NO)                                 '43組めの人気順
            CreateCol(188) = GfnSetFieldInfo("Kumi44", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】44組めの組番
            CreateCol(189) = GfnSetFieldInfo("OddsLow44", WIDEHYO_LEN, PRIMARYKEY_NO)                     '44組めの最低オッズ
            CreateCol(190) = GfnSetFieldInfo("OddsHigh44", WIDEHYO_LEN, PRIMARYKEY_NO)                    '44組めの最高オッズ
            CreateCol(191) = GfnSetFieldInfo("Ninki44", 3, PRIMARYKEY_NO)                                 '44組めの人気順
            CreateCol(192) = GfnSetFieldInfo("Kumi45", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】45組めの組番
            ' For 193: 193 − 16 = 177, and 177 \ 4 = 44 with remainder 1, so this is group 45,
            ' offset 1, OddsLow45.
            CreateCol(193) = GfnSetFieldInfo("OddsLow45", WIDEHYO_LEN, PRIMARYKEY_NO)                     '45組めの最低オッズ
            CreateCol(194) = GfnSetFieldInfo("OddsHigh45", WIDEHYO_LEN, PRIMARYKEY_NO)                    '45組めの最高オッズ
            CreateCol(195) = GfnSetFieldInfo("Ninki45", 3, PRIMARYKEY_NO)                                 '45組めの人気順
            CreateCol(196) = GfnSetFieldInfo("Kumi46", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】46組めの組番
            CreateCol(197) = GfnSetFieldInfo("OddsLow46", WIDEHYO_LEN, PRIMARYKEY_NO)                     '46組めの最低オッズ
            CreateCol(198) = GfnSetFieldInfo("OddsHigh46", WIDEHYO_LEN, PRIMARYKEY_NO)                    '46組めの最高オッズ
            ' For 199: 199 − 16 = 183, and 183 \ 4 = 45 with remainder 3, so this is group 46,
            ' offset 3, Ninki46.
            CreateCol(199) = GfnSetFieldInfo("Ninki46", 3, PRIMARYKEY_NO)                                 '46組めの人気順
            CreateCol(200) = GfnSetFieldInfo("Kumi47", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】47組めの組番
            CreateCol(201) = GfnSetFieldInfo("OddsLow47", WIDEHYO_LEN, PRIMARYKEY_NO)                     '47組めの最低オッズ
            CreateCol(202) = GfnSetFieldInfo("OddsHigh47", WIDEHYO_LEN, PRIMARYKEY_NO)                    '47組めの最高オッズ
            CreateCol(203) = GfnSetFieldInfo("Ninki47", 3, PRIMARYKEY_NO)                                 '47組めの人気順
            CreateCol(204) = GfnSetFieldInfo("Kumi48", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】48組めの組番
            CreateCol(205) = GfnSetFieldInfo("OddsLow48", WIDEHYO_LEN, PRIMARYKEY_NO)                     '48組めの最低オッズ
            CreateCol(206) = GfnSetFieldInfo("OddsHigh48", WIDEHYO_LEN, PRIMARYKEY_NO)                    '48組めの最高オッズ
            CreateCol(207) = GfnSetFieldInfo("Ninki48", 3, PRIMARYKEY_NO)                                 '48組めの人気順
            CreateCol(208) = GfnSetFieldInfo("Kumi49", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】49組めの組番
            CreateCol(209) = GfnSetFieldInfo("OddsLow49", WIDEHYO_LEN, PRIMARYKEY_NO)                     '49組めの最低オッズ
            CreateCol(210) = GfnSetFieldInfo("OddsHigh49", WIDEHYO_LEN, PRIMARYKEY_NO)                    '49組めの最高オッズ
            ' Ninki49 at 15 + 4 × 49 = 211 is the last column before group 50.
            CreateCol(211) = GfnSetFieldInfo("Ninki49", 3, PRIMARYKEY_NO)                                 '49組めの人気順
            ' Group 50 starts at 16 + 4 × 49 = 212.
            CreateCol(212) = GfnSetFieldInfo("Kumi50", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】50組めの組番
            CreateCol(213) = GfnSetFieldInfo("OddsLow50", WIDEHYO_LEN, PRIMARYKEY_NO)                     '50組めの最低オッズ
            CreateCol(214) = GfnSetFieldInfo("OddsHigh50", WIDEHYO_LEN, PRIMARYKEY_NO)                    '50組めの最高オッズ
            CreateCol(215) = GfnSetFieldInfo("Ninki50", 3, PRIMARYKEY_NO)                                 '50組めの人気順
            CreateCol(216) = GfnSetFieldInfo("Kumi51", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】51組めの組番
            CreateCol(217) = GfnSetFieldInfo("OddsLow51", WIDEHYO_LEN, PRIMARYKEY_NO)                     '51組めの最低オッズ
            CreateCol(218) = GfnSetFieldInfo("OddsHigh51", WIDEHYO_LEN, PRIMARYKEY_NO)                    '51組めの最高オッズ
            CreateCol(219) = GfnSetFieldInfo("Ninki51", 3, PRIMARYKEY_NO)                                 '51組めの人気順
            CreateCol(220) = GfnSetFieldInfo("Kumi52", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】52組めの組番
            CreateCol(221) = GfnSetFieldInfo("OddsLow52", WIDEHYO_LEN, PRIMARYKEY_NO)                     '52組めの最低オッズ
            CreateCol(222) = GfnSetFieldInfo("OddsHigh52", WIDEHYO_LEN, PRIMARYKEY_NO)                    '52組めの最高オッズ
            CreateCol(223) = GfnSetFieldInfo("Ninki52", 3, PRIMARYKEY_NO)                                 '52組めの人気順
            CreateCol(224) = GfnSetFieldInfo("Kumi53", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】53組めの組番
            CreateCol(225) = GfnSetFieldInfo("OddsLow53", WIDEHYO_LEN, PRIMARYKEY_NO)                     '53組めの最低オッズ
            CreateCol(226) = GfnSetFieldInfo("OddsHigh53", WIDEHYO_LEN, PRIMARYKEY_NO)                    '53組めの最高オッズ
            CreateCol(227) = GfnSetFieldInfo("Ninki53", 3, PRIMARYKEY_NO)                                 '53組めの人気順
            CreateCol(228) = GfnSetFieldInfo("Kumi54", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】54組めの組番
            CreateCol(229) = GfnSetFieldInfo("OddsLow54", WIDEHYO_LEN, PRIMARYKEY_NO)                     '54組めの最低オッズ
            CreateCol(230) = GfnSetFieldInfo("OddsHigh54", WIDEHYO_LEN, PRIMARYKEY_NO)                    '54組めの最高オッズ
            CreateCol(231) = GfnSetFieldInfo("Ninki54", 3, PRIMARYKEY_NO)                                 '54組めの人気順
            ' Group 55 starts at 16 + 4 × 54 = 232.
            CreateCol(232) = GfnSetFieldInfo("Kumi55", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】55組めの組番
            CreateCol(233) = GfnSetFieldInfo("OddsLow55", WIDEHYO_LEN, PRIMARYKEY_NO)                     '55組めの最低オッズ
            CreateCol(234) = GfnSetFieldInfo("OddsHigh55", WIDEHYO_LEN, PRIMARYKEY_NO)                    '55組めの最高オッズ
            CreateCol(235) = GfnSetFieldInfo("Ninki55", 3, PRIMARYKEY_NO)                                 '55組めの人気順
            CreateCol(236) = GfnSetFieldInfo("Kumi56", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】56組めの組番
            CreateCol(237) = GfnSetFieldInfo("OddsLow56", WIDEHYO_LEN, PRIMARYKEY_NO)                     '56組めの最低オッズ
            CreateCol(238) = GfnSetFieldInfo("OddsHigh56", WIDEHYO_LEN, PRIMARYKEY_NO)                    '56組めの最高オッズ
            CreateCol(239) = GfnSetFieldInfo("Ninki56", 3, PRIMARYKEY_NO)                                 '56組めの人気順
            CreateCol(240) = GfnSetFieldInfo("Kumi57", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】57組めの組番
            CreateCol(241) = GfnSetFieldInfo("OddsLow57", WIDEHYO_LEN, PRIMARYKEY_NO)                     '57組めの最低オッズ
            CreateCol(242) = GfnSetFieldInfo("OddsHigh57", WIDEHYO_LEN, PRIMARYKEY_NO)                    '57組めの最高オッズ
            CreateCol(243) = GfnSetFieldInfo("Ninki57", 3, PRIMARYKEY_NO)                                 '57組めの人気順
            CreateCol(244) = GfnSetFieldInfo("Kumi58", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】58組めの組番
            CreateCol(245) = GfnSetFieldInfo("OddsLow58", WIDEHYO_LEN, PRIMARYKEY_NO)                     '58組めの最低オッズ
            CreateCol(246) = GfnSetFieldInfo("OddsHigh58", WIDEHYO_LEN, PRIMARYKEY_NO)                    '58組めの最高オッズ
            CreateCol(247) = GfnSetFieldInfo("Ninki58", 3, PRIMARYKEY_NO)                                 '58組めの人気順
            CreateCol(248) = GfnSetFieldInfo("Kumi59", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】59組めの組番
            CreateCol(249) = GfnSetFieldInfo("OddsLow59", WIDEHYO_LEN, PRIMARYKEY_NO)                     '59組めの最低オッズ
            ' For 250: 250 − 16 = 234, and 234 \ 4 = 58 with remainder 2, so this is group 59,
            ' offset 2, OddsHigh59.
            CreateCol(250) = GfnSetFieldInfo("OddsHigh59", WIDEHYO_LEN, PRIMARYKEY_NO)                    '59組めの最高オッズ
            CreateCol(251) = GfnSetFieldInfo("Ninki59", 3, PRIMARYKEY_NO)                                 '59組めの人気順
            ' Group 60 starts at 16 + 4 × 59 = 252. Groups 1-60 fill indices 16-255.
            CreateCol(252) = GfnSetFieldInfo("Kumi60", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】60組めの組番
            CreateCol(253) = GfnSetFieldInfo("OddsLow60", WIDEHYO_LEN, PRIMARYKEY_NO)                     '60組めの最低オッズ
            CreateCol(254) = GfnSetFieldInfo("OddsHigh60", WIDEHYO_LEN, PRIMARYKEY_NO)                    '60組めの最高オッズ
            CreateCol(255) = GfnSetFieldInfo("Ninki60", 3, PRIMARYKEY_NO)                                 '60組めの人気順
            CreateCol(256) = GfnSetFieldInfo("Kumi61", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】61組めの組番
            CreateCol(257) = GfnSetFieldInfo("OddsLow61", WIDEHYO_LEN, PRIMARYKEY_NO)                     '61組めの最低オッズ
            CreateCol(258) = GfnSetFieldInfo("OddsHigh61", WIDEHYO_LEN, PRIMARYKEY_NO)                    '61組めの最高オッズ
            CreateCol(259) = GfnSetFieldInfo("Ninki61", 3, PRIMARYKEY_NO)                                 '61組めの人気順
            CreateCol(260) = GfnSetFieldInfo("Kumi62", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】62組めの組番
            CreateCol(261) = GfnSetFieldInfo("OddsLow62", WIDEHYO_LEN, PRIMARYKEY_NO)                     '62組めの最低オッズ
            CreateCol(262) = GfnSetFieldInfo("OddsHigh62", WIDEHYO_LEN, PRIMARYKEY_NO)                    '62組めの最高オッズ
            CreateCol(263) = GfnSetFieldInfo("Ninki62", 3, PRIMARYKEY_NO)                                 '62組めの人気順
            CreateCol(264) = GfnSetFieldInfo("Kumi63", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】63組めの組番
            CreateCol(265) = GfnSetFieldInfo("OddsLow63", WIDEHYO_LEN, PRIMARYKEY_NO)                     '63組めの最低オッズ
            CreateCol(266) = GfnSetFieldInfo("OddsHigh63", WIDEHYO_LEN, PRIMARYKEY_NO)                    '63組めの最高オッズ
            CreateCol(267) = GfnSetFieldInfo("Ninki63", 3, PRIMARYKEY_NO)                                 '63組めの人気順
            CreateCol(268) = GfnSetFieldInfo("Kumi64", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】64組めの組番
            CreateCol(269) = GfnSetFieldInfo("OddsLow64", WIDEHYO_LEN, PRIMARYKEY_NO)                     '64組めの最低オッズ
            CreateCol(270) = GfnSetFieldInfo("OddsHigh64", WIDEHYO_LEN, PRIMARYKEY_NO)                    '64組めの最高オッズ
            CreateCol(271) = GfnSetFieldInfo("Ninki64", 3, PRIMARYKEY_NO)                                 '64組めの人気順
            ' Group 65 starts at 16 + 4 × 64 = 272.
            CreateCol(272) = GfnSetFieldInfo("Kumi65", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】65組めの組番
            CreateCol(273) = GfnSetFieldInfo("OddsLow65", WIDEHYO_LEN, PRIMARYKEY_NO)                     '65組めの最低オッズ
            CreateCol(274) = GfnSetFieldInfo("OddsHigh65", WIDEHYO_LEN, PRIMARYKEY_NO)                    '65組めの最高オッズ
            CreateCol(275) = GfnSetFieldInfo("Ninki65", 3, PRIMARYKEY_NO)                                 '65組めの人気順
            CreateCol(276) = GfnSetFieldInfo("Kumi66", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】66組めの組番
            CreateCol(277) = GfnSetFieldInfo("OddsLow66", WIDEHYO_LEN, PRIMARYKEY_NO)                     '66組めの最低オッズ
            CreateCol(278) = GfnSetFieldInfo("OddsHigh66", WIDEHYO_LEN, PRIMARYKEY_NO)                    '66組めの最高オッズ
            CreateCol(279) = GfnSetFieldInfo("Ninki66", 3, PRIMARYKEY_NO)                                 '66組めの人気順
            CreateCol(280) = GfnSetFieldInfo("Kumi67", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】67組めの組番
            CreateCol(281) = GfnSetFieldInfo("OddsLow67", WIDEHYO_LEN, PRIMARYKEY_NO)                     '67組めの最低オッズ
            CreateCol(282) = GfnSetFieldInfo("OddsHigh67", WIDEHYO_LEN, PRIMARYKEY_NO)                    '67組めの最高オッズ
            CreateCol(283) = GfnSetFieldInfo("Ninki67", 3, PRIMARYKEY_NO)                                 '67組めの人気順
            CreateCol(284) = GfnSetFieldInfo("Kumi68", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】68組めの組番
            CreateCol(285) = GfnSetFieldInfo("OddsLow68", WIDEHYO_LEN, PRIMARYKEY_NO)                     '68組めの最低オッズ
            CreateCol(286) = GfnSetFieldInfo("OddsHigh68", WIDEHYO_LEN, PRIMARYKEY_NO)                    '68組めの最高オッズ
            CreateCol(287) = GfnSetFieldInfo("Ninki68", 3, PRIMARYKEY_NO)                                 '68組めの人気順
            CreateCol(288) = GfnSetFieldInfo("Kumi69", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】69組めの組番
            CreateCol(289) = GfnSetFieldInfo("OddsLow69", WIDEHYO_LEN, PRIMARYKEY_NO)                     '69組めの最低オッズ
            CreateCol(290) = GfnSetFieldInfo("OddsHigh69", WIDEHYO_LEN, PRIMARYKEY_NO)                    '69組めの最高オッズ
            CreateCol(291) = GfnSetFieldInfo("Ninki69", 3, PRIMARYKEY_NO)                                 '69組めの人気順
            ' Group 70 starts at 16 + 4 × 69 = 292, and 83 groups follow it.
            CreateCol(292) = GfnSetFieldInfo("Kumi70", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】70組めの組番
            CreateCol(293) = GfnSetFieldInfo("OddsLow70", WIDEHYO_LEN, PRIMARYKEY_NO)                     '70組めの最低オッズ
            CreateCol(294) = GfnSetFieldInfo("OddsHigh70", WIDEHYO_LEN, PRIMARYKEY_NO)                    '70組めの最高オッズ
            CreateCol(295) = GfnSetFieldInfo("Ninki70", 3, PRIMARYKEY_NO)                                 '70組めの人気順
            CreateCol(296) = GfnSetFieldInfo("Kumi71", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】71組めの組番
            CreateCol(297) = GfnSetFieldInfo("OddsLow71", WIDEHYO_LEN, PRIMARYKEY_NO)                     '71組めの最低オッズ
            CreateCol(298) = GfnSetFieldInfo("OddsHigh71", WIDEHYO_LEN, PRIMARYKEY_NO)                    '71組めの最高オッズ
            CreateCol(299) = GfnSetFieldInfo("Ninki71", 3, PRIMARYKEY_NO)                                 '71組めの人気順
            CreateCol(300) = GfnSetFieldInfo("Kumi72", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】72組めの組番
            CreateCol(301) = GfnSetFieldInfo("OddsLow72", WIDEHYO_LEN, PRIMARYKEY_NO)                     '72組めの最低オッズ
            CreateCol(302) = GfnSetFieldInfo("OddsHigh72", WIDEHYO_LEN, PRIMARYKEY_NO)                    '72組めの最高オッズ
            CreateCol(303) = GfnSetFieldInfo("Ninki72", 3, PRIMARYKEY_NO)                                 '72組めの人気順
            CreateCol(304) = GfnSetFieldInfo("Kumi73", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】73組めの組番
            CreateCol(305) = GfnSetFieldInfo("OddsLow73", WIDEHYO_LEN, PRIMARYKEY_NO)                     '73組めの最低オッズ
            CreateCol(306) = GfnSetFieldInfo("OddsHigh73", WIDEHYO_LEN, PRIMARYKEY_NO)                    '73組めの最高オッズ
            CreateCol(307) = GfnSetFieldInfo("Ninki73", 3, PRIMARYKEY_NO)                                 '73組めの人気順
            CreateCol(308) = GfnSetFieldInfo("Kumi74", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】74組めの組番
            CreateCol(309) = GfnSetFieldInfo("OddsLow74", WIDEHYO_LEN, PRIMARYKEY_NO)                     '74組めの最低オッズ
            CreateCol(310) = GfnSetFieldInfo("OddsHigh74", WIDEHYO_LEN, PRIMARYKEY_NO)                    '74組めの最高オッズ
            CreateCol(311) = GfnSetFieldInfo("Ninki74", 3, PRIMARYKEY_NO)                                 '74組めの人気順
            ' Group 75 starts at 16 + 4 × 74 = 312.
            CreateCol(312) = GfnSetFieldInfo("Kumi75", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】75組めの組番
            CreateCol(313) = GfnSetFieldInfo("OddsLow75", WIDEHYO_LEN, PRIMARYKEY_NO)                     '75組めの最低オッズ
            CreateCol(314) = GfnSetFieldInfo("OddsHigh75", WIDEHYO_LEN, PRIMARYKEY_NO)                    '75組めの最高オッズ
            CreateCol(315) = GfnSetFieldInfo("Ninki75", 3, PRIMARYKEY_NO)                                 '75組めの人気順
            ' Kumi76 at 316 begins the group after 75. 316 = 312 + 4, one group's width past group
            ' 75's start.
            CreateCol(316) = GfnSetFieldInfo("Kumi76", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】76組めの組番
            CreateCol(317) = GfnSetFieldInfo("OddsLow76", WIDEHYO_LEN, PRIMARYKEY_NO)                     '76組めの最低オッズ
            CreateCol(318) = GfnSetFieldInfo("OddsHigh76", WIDEHYO_LEN, PRIMARYKEY_NO)                    '76組めの最高オッズ
            CreateCol(319) = GfnSetFieldInfo("Ninki76", 3, PRIMARYKEY_NO)                                 '76組めの人気順
            ' Group 77 starts at 16 + 4 × 76 = 320. It is the middle of the 153 groups, with 76
            ' groups before it and 76 after it.
            CreateCol(320) = GfnSetFieldInfo("Kumi77", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】77組めの組番
            CreateCol(321) = GfnSetFieldInfo("OddsLow77", WIDEHYO_LEN, PRIMARYKEY_NO)                     '77組めの最低オッズ
            CreateCol(322) = GfnSetFieldInfo("OddsHigh77", WIDEHYO_LEN, PRIMARYKEY_NO)                    '77組めの最高オッズ
            CreateCol(323) = GfnSetFieldInfo("Ninki77", 3, PRIMARYKEY_NO)                                 '77組めの人気順
            CreateCol(324) = GfnSetFieldInfo("Kumi78", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】78組めの組番
            CreateCol(325) = GfnSetFieldInfo("OddsLow78", WIDEHYO_LEN, PRIMARYKEY_NO)                     '78組めの最低オッズ
            CreateCol(326) = GfnSetFieldInfo("OddsHigh78", WIDEHYO_LEN, PRIMARYKEY_NO)                    '78組めの最高オッズ
            CreateCol(327) = GfnSetFieldInfo("Ninki78", 3, PRIMARYKEY_NO)                                 '78組めの人気順
            CreateCol(328) = GfnSetFieldInfo("Kumi79", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】79組めの組番
            CreateCol(329) = GfnSetFieldInfo("OddsLow79", WIDEHYO_LEN, PRIMARYKEY_NO)                     '79組めの最低オッズ
            CreateCol(330) = GfnSetFieldInfo("OddsHigh79", WIDEHYO_LEN, PRIMARYKEY_NO)                    '79組めの最高オッズ
            CreateCol(331) = GfnSetFieldInfo("Ninki79", 3, PRIMARYKEY_NO)                                 '79組めの人気順
            ' Group 80 starts at 16 + 4 × 79 = 332.
            CreateCol(332) = GfnSetFieldInfo("Kumi80", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】80組めの組番
            ' For 333: 333 − 16 = 317, and 317 \ 4 = 79 with remainder 1, so this is group 80,
            ' offset 1, OddsLow80.
            CreateCol(333) = GfnSetFieldInfo("OddsLow80", WIDEHYO_LEN, PRIMARYKEY_NO)                     '80組めの最低オッズ
            CreateCol(334) = GfnSetFieldInfo("OddsHigh80", WIDEHYO_LEN, PRIMARYKEY_NO)                    '80組めの最高オッズ
            CreateCol(335) = GfnSetFieldInfo("Ninki80", 3, PRIMARYKEY_NO)                                 '80組めの人気順
            CreateCol(336) = GfnSetFieldInfo("Kumi81", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】81組めの組番
            CreateCol(337) = GfnSetFieldInfo("OddsLow81", WIDEHYO_LEN, PRIMARYKEY_NO)                     '81組めの最低オッズ
            CreateCol(338) = GfnSetFieldInfo("OddsHigh81", WIDEHYO_LEN, PRIMARYKEY_NO)                    '81組めの最高オッズ
            CreateCol(339) = GfnSetFieldInfo("Ninki81", 3, PRIMARYKEY_NO)                                 '81組めの人気順
            CreateCol(340) = GfnSetFieldInfo("Kumi82", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】82組めの組番
            CreateCol(341) = GfnSetFieldInfo("OddsLow82", WIDEHYO_LEN, PRIMARYKEY_NO)                     '82組めの最低オッズ
            CreateCol(342) = GfnSetFieldInfo("OddsHigh82", WIDEHYO_LEN, PRIMARYKEY_NO)                    '82組めの最高オッズ
            CreateCol(343) = GfnSetFieldInfo("Ninki82", 3, PRIMARYKEY_NO)                                 '82組めの人気順
            CreateCol(344) = GfnSetFieldInfo("Kumi83", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】83組めの組番
            CreateCol(345) = GfnSetFieldInfo("OddsLow83", WIDEHYO_LEN, PRIMARYKEY_NO)                     '83組めの最低オッズ
            CreateCol(346) = GfnSetFieldInfo("OddsHigh83", WIDEHYO_LEN, PRIMARYKEY_NO)                    '83組めの最高オッズ
            CreateCol(347) = GfnSetFieldInfo("Ninki83", 3, PRIMARYKEY_NO)                                 '83組めの人気順
            CreateCol(348) = GfnSetFieldInfo("Kumi84", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】84組めの組番
            CreateCol(349) = GfnSetFieldInfo("OddsLow84", WIDEHYO_LEN, PRIMARYKEY_NO)                     '84組めの最低オッズ
            CreateCol(350) = GfnSetFieldInfo("OddsHigh84", WIDEHYO_LEN, PRIMARYKEY_NO)                    '84組めの最高オッズ
            CreateCol(351) = GfnSetFieldInfo("Ninki84", 3, PRIMARYKEY_NO)                                 '84組めの人気順
            ' Group 85 starts at 16 + 4 × 84 = 352.
            CreateCol(352) = GfnSetFieldInfo("Kumi85", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】85組めの組番
            CreateCol(353) = GfnSetFieldInfo("OddsLow85", WIDEHYO_LEN, PRIMARYKEY_NO)                     '85組めの最低オッズ
            CreateCol(354) = GfnSetFieldInfo("OddsHigh85", WIDEHYO_LEN, PRIMARYKEY_NO)                    '85組めの最高オッズ
            CreateCol(355) = GfnSetFieldInfo("Ninki85", 3, PRIMARYKEY_NO)                                 '85組めの人気順
            CreateCol(356) = GfnSetFieldInfo("Kumi86", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】86組めの組番
            CreateCol(357) = GfnSetFieldInfo("OddsLow86", WIDEHYO_LEN, PRIMARYKEY_NO)                     '86組めの最低オッズ
            CreateCol(358) = GfnSetFieldInfo("OddsHigh86", WIDEHYO_LEN, PRIMARYKEY_NO)                    '86組めの最高オッズ
            CreateCol(359) = GfnSetFieldInfo("Ninki86", 3, PRIMARYKEY_NO)                                 '86組めの人気順
            CreateCol(360) = GfnSetFieldInfo("Kumi87", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】87組めの組番
            CreateCol(361) = GfnSetFieldInfo("OddsLow87", WIDEHYO_LEN, PRIMARYKEY_NO)                     '87組めの最低オッズ
            CreateCol(362) = GfnSetFieldInfo("OddsHigh87", WIDEHYO_LEN, PRIMARYKEY_NO)                    '87組めの最高オッズ
            CreateCol(363) = GfnSetFieldInfo("Ninki87", 3, PRIMARYKEY_NO)                                 '87組めの人気順
            CreateCol(364) = GfnSetFieldInfo("Kumi88", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】88組めの組番
            CreateCol(365) = GfnSetFieldInfo("OddsLow88", WIDEHYO_LEN, PRIMARYKEY_NO)                     '88組めの最低オッズ
            CreateCol(366) = GfnSetFieldInfo("OddsHigh88", WIDEHYO_LEN, PRIMARYKEY_NO)                    '88組めの最高オッズ
            CreateCol(367) = GfnSetFieldInfo("Ninki88", 3, PRIMARYKEY_NO)                                 '88組めの人気順
            CreateCol(368) = GfnSetFieldInfo("Kumi89", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】89組めの組番
            CreateCol(369) = GfnSetFieldInfo("OddsLow89", WIDEHYO_LEN, PRIMARYKEY_NO)                     '89組めの最低オッズ
            CreateCol(370) = GfnSetFieldInfo("OddsHigh89", WIDEHYO_LEN, PRIMARYKEY_NO)                    '89組めの最高オッズ
            CreateCol(371) = GfnSetFieldInfo("Ninki89", 3, PRIMARYKEY_NO)                                 '89組めの人気順
            ' Group 90 starts at 16 + 4 × 89 = 372. Groups 1-90 fill indices 16-375.
            CreateCol(372) = GfnSetFieldInfo("Kumi90", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】90組めの組番
            CreateCol(373) = GfnSetFieldInfo("OddsLow90", WIDEHYO_LEN, PRIMARYKEY_NO)                     '90組めの最低オッズ
            CreateCol(374) = GfnSetFieldInfo("OddsHigh90", WIDEHYO_LEN, PRIMARYKEY_NO)                    '90組めの最高オッズ
            CreateCol(375) = GfnSetFieldInfo("Ninki90", 3, PRIMARYKEY_NO)                                 '90組めの人気順
            CreateCol(376) = GfnSetFieldInfo("Kumi91", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】91組めの組番
            CreateCol(377) = GfnSetFieldInfo("OddsLow91", WIDEHYO_LEN, PRIMARYKEY_NO)                     '91組めの最低オッズ
            CreateCol(378) = GfnSetFieldInfo("OddsHigh91", WIDEHYO_LEN, PRIMARYKEY_NO)                    '91組めの最高オッズ
            CreateCol(379) = GfnSetFieldInfo("Ninki91", 3, PRIMARYKEY_NO)                                 '91組めの人気順
            CreateCol(380) = GfnSetFieldInfo("Kumi92", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】92組めの組番
            CreateCol(381) = GfnSetFieldInfo("OddsLow92", WIDEHYO_LEN, PRIMARYKEY_NO)                     '92組めの最低オッズ
            CreateCol(382) = GfnSetFieldInfo("OddsHigh92", WIDEHYO_LEN, PRIMARYKEY_NO)                    '92組めの最高オッズ
            CreateCol(383) = GfnSetFieldInfo("Ninki92", 3, PRIMARYKEY_NO)                                 '92組めの人気順
            CreateCol(384) = GfnSetFieldInfo("Kumi93", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】93組めの組番
            CreateCol(385) = GfnSetFieldInfo("OddsLow93", WIDEHYO_LEN, PRIMARYKEY_NO)                     '93組めの最低オッズ
            CreateCol(386) = GfnSetFieldInfo("OddsHigh93", WIDEHYO_LEN, PRIMARYKEY_NO)                    '93組めの最高オッズ
            CreateCol(387) = GfnSetFieldInfo("Ninki93", 3, PRIMARYKEY_NO)                                 '93組めの人気順
            CreateCol(388) = GfnSetFieldInfo("Kumi94", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】94組めの組番
            ' For 389: 389 − 16 = 373, and 373 \ 4 = 93 with remainder 1, so this is group 94,
            ' offset 1, OddsLow94.
            CreateCol(389) = GfnSetFieldInfo("OddsLow94", WIDEHYO_LEN, PRIMARYKEY_NO)                     '94組めの最低オッズ
            CreateCol(390) = GfnSetFieldInfo("OddsHigh94", WIDEHYO_LEN, PRIMARYKEY_NO)                    '94組めの最高オッズ
            CreateCol(391) = GfnSetFieldInfo("Ninki94", 3, PRIMARYKEY_NO)                                 '94組めの人気順
            ' Group 95 starts at 16 + 4 × 94 = 392.
            CreateCol(392) = GfnSetFieldInfo("Kumi95", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】95組めの組番
            CreateCol(393) = GfnSetFieldInfo("OddsLow95", WIDEHYO_LEN, PRIMARYKEY_NO)                     '95組めの最低オッズ
            CreateCol(394) = GfnSetFieldInfo("OddsHigh95", WIDEHYO_LEN, PRIMARYKEY_NO)                    '95組めの最高オッズ
            CreateCol(395) = GfnSetFieldInfo("Ninki95", 3, PRIMARYKEY_NO)                                 '95組めの人気順
            CreateCol(396) = GfnSetFieldInfo("Kumi96", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】96組めの組番
            CreateCol(397) = GfnSetFieldInfo("OddsLow96", WIDEHYO_LEN, PRIMARYKEY_NO)                     '96組めの最低オッズ
            CreateCol(398) = GfnSetFieldInfo("OddsHigh96", WIDEHYO_LEN, PRIMARYKEY_NO)                    '96組めの最高オッズ
            CreateCol(399) = GfnSetFieldInfo("Ninki96", 3, PRIMARYKEY_NO)                                 '96組めの人気順
            CreateCol(400) = GfnSetFieldInfo("Kumi97", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】97組めの組番
            CreateCol(401) = GfnSetFieldInfo("OddsLow97", WIDEHYO_LEN, PRIMARYKEY_NO)                     '97組めの最低オッズ
            CreateCol(402) = GfnSetFieldInfo("OddsHigh97", WIDEHYO_LEN, PRIMARYKEY_NO)                    '97組めの最高オッズ
            CreateCol(403) = GfnSetFieldInfo("Ninki97", 3, PRIMARYKEY_NO)                                 '97組めの人気順
            CreateCol(404) = GfnSetFieldInfo("Kumi98", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】98組めの組番
            CreateCol(405) = GfnSetFieldInfo("OddsLow98", WIDEHYO_LEN, PRIMARYKEY_NO)                     '98組めの最低オッズ
            CreateCol(406) = GfnSetFieldInfo("OddsHigh98", WIDEHYO_LEN, PRIMARYKEY_NO)                    '98組めの最高オッズ
            CreateCol(407) = GfnSetFieldInfo("Ninki98", 3, PRIMARYKEY_NO)                                 '98組めの人気順
            CreateCol(408) = GfnSetFieldInfo("Kumi99", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                   '【拡張】99組めの組番
            CreateCol(409) = GfnSetFieldInfo("OddsLow99", WIDEHYO_LEN, PRIMARYKEY_NO)                     '99組めの最低オッズ
            CreateCol(410) = GfnSetFieldInfo("OddsHigh99", WIDEHYO_LEN, PRIMARYKEY_NO)                    '99組めの最高オッズ
            CreateCol(411) = GfnSetFieldInfo("Ninki99", 3, PRIMARYKEY_NO)                                 '99組めの人気順
            ' Group 100 starts at 16 + 4 × 99 = 412.
            CreateCol(412) = GfnSetFieldInfo("Kumi100", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】100組めの組番
            CreateCol(413) = GfnSetFieldInfo("OddsLow100", WIDEHYO_LEN, PRIMARYKEY_NO)                    '100組めの最低オッズ
            CreateCol(414) = GfnSetFieldInfo("OddsHigh100", WIDEHYO_LEN, PRIMARYKEY_NO)                   '100組めの最高オッズ
            CreateCol(415) = GfnSetFieldInfo("Ninki100", 3, PRIMARYKEY_NO)                                '100組めの人気順
            ' From group 100 on, the suffix has three digits. Each name is written as a complete
            ' literal, so the suffix is never computed from the index and must be kept in step by
            ' hand.
            CreateCol(416) = GfnSetFieldInfo("Kumi101", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】101組めの組番
            CreateCol(417) = GfnSetFieldInfo("OddsLow101", WIDEHYO_LEN, PRIMARYKEY_NO)                    '101組めの最低オッズ
            CreateCol(418) = GfnSetFieldInfo("OddsHigh101", WIDEHYO_LEN, PRIMARYKEY_NO)                   '101組めの最高オッズ
            CreateCol(419) = GfnSetFieldInfo("Ninki101", 3, PRIMARYKEY_NO)                                '101組めの人気順
            CreateCol(420) = GfnSetFieldInfo("Kumi102", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】102組めの組番
            CreateCol(421) = GfnSetFieldInfo("OddsLow102", WIDEHYO_LEN, PRIMARYKEY_NO)                    '102組めの最低オッズ
            CreateCol(422) = GfnSetFieldInfo("OddsHigh102", WIDEHYO_LEN, PRIMARYKEY_NO)                   '102組めの最高オッズ
            CreateCol(423) = GfnSetFieldInfo("Ninki102", 3, PRIMARYKEY_NO)                                '102組めの人気順
            CreateCol(424) = GfnSetFieldInfo("Kumi103", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】103組めの組番
            CreateCol(425) = GfnSetFieldInfo("OddsLow103", WIDEHYO_LEN, PRIMARYKEY_NO)                    '103組めの最低オッズ
            CreateCol(426) = GfnSetFieldInfo("OddsHigh103", WIDEHYO_LEN, PRIMARYKEY_NO)                   '103組めの最高オッズ
            CreateCol(427) = GfnSetFieldInfo("Ninki103", 3, PRIMARYKEY_NO)                                '103組めの人気順
            CreateCol(428) = GfnSetFieldInfo("Kumi104", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】104組めの組番
            CreateCol(429) = GfnSetFieldInfo("OddsLow104", WIDEHYO_LEN, PRIMARYKEY_NO)                    '104組めの最低オッズ
            CreateCol(430) = GfnSetFieldInfo("OddsHigh104", WIDEHYO_LEN, PRIMARYKEY_NO)                   '104組めの最高オッズ
            CreateCol(431) = GfnSetFieldInfo("Ninki104", 3, PRIMARYKEY_NO)                                '104組めの人気順
            ' Group 105 starts at 16 + 4 × 104 = 432.
            CreateCol(432) = GfnSetFieldInfo("Kumi105", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】105組めの組番
            CreateCol(433) = GfnSetFieldInfo("OddsLow105", WIDEHYO_LEN, PRIMARYKEY_NO)                    '105組めの最低オッズ
            CreateCol(434) = GfnSetFieldInfo("OddsHigh105", WIDEHYO_LEN, PRIMARYKEY_NO)                   '105組めの最高オッズ
            CreateCol(435) = GfnSetFieldInfo("Ninki105", 3, PRIMARYKEY_NO)                                '105組めの人気順
            CreateCol(436) = GfnSetFieldInfo("Kumi106", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】106組めの組番
            CreateCol(437) = GfnSetFieldInfo("OddsLow106", WIDEHYO_LEN, PRIMARYKEY_NO)                    '106組めの最低オッズ
            CreateCol(438) = GfnSetFieldInfo("OddsHigh106", WIDEHYO_LEN, PRIMARYKEY_NO)                   '106組めの最高オッズ
            CreateCol(439) = GfnSetFieldInfo("Ninki106", 3, PRIMARYKEY_NO)                                '106組めの人気順
            CreateCol(440) = GfnSetFieldInfo("Kumi107", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】107組めの組番
            CreateCol(441) = GfnSetFieldInfo("OddsLow107", WIDEHYO_LEN, PRIMARYKEY_NO)                    '107組めの最低オッズ
            CreateCol(442) = GfnSetFieldInfo("OddsHigh107", WIDEHYO_LEN, PRIMARYKEY_NO)                   '107組めの最高オッズ
            CreateCol(443) = GfnSetFieldInfo("Ninki107", 3, PRIMARYKEY_NO)                                '107組めの人気順
            CreateCol(444) = GfnSetFieldInfo("Kumi108", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】108組めの組番
            CreateCol(445) = GfnSetFieldInfo("OddsLow108", WIDEHYO_LEN, PRIMARYKEY_NO)                    '108組めの最低オッズ
            CreateCol(446) = GfnSetFieldInfo("OddsHigh108", WIDEHYO_LEN, PRIMARYKEY_NO)                   '108組めの最高オッズ
            CreateCol(447) = GfnSetFieldInfo("Ninki108", 3, PRIMARYKEY_NO)                                '108組めの人気順
            CreateCol(448) = GfnSetFieldInfo("Kumi109", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】109組めの組番
            CreateCol(449) = GfnSetFieldInfo("OddsLow109", WIDEHYO_LEN, PRIMARYKEY_NO)                    '109組めの最低オッズ
            CreateCol(450) = GfnSetFieldInfo("OddsHigh109", WIDEHYO_LEN, PRIMARYKEY_NO)                   '109組めの最高オッズ
            CreateCol(451) = GfnSetFieldInfo("Ninki109", 3, PRIMARYKEY_NO)                                '109組めの人気順
            ' Group 110 starts at 16 + 4 × 109 = 452, and 43 groups follow it.
            CreateCol(452) = GfnSetFieldInfo("Kumi110", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】110組めの組番
            CreateCol(453) = GfnSetFieldInfo("OddsLow110", WIDEHYO_LEN, PRIMARYKEY_NO)                    '110組めの最低オッズ
            CreateCol(454) = GfnSetFieldInfo("OddsHigh110", WIDEHYO_LEN, PRIMARYKEY_NO)                   '110組めの最高オッズ
            CreateCol(455) = GfnSetFieldInfo("Ninki110", 3, PRIMARYKEY_NO)                                '110組めの人気順
            CreateCol(456) = GfnSetFieldInfo("Kumi111", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】111組めの組番
            CreateCol(457) = GfnSetFieldInfo("OddsLow111", WIDEHYO_LEN, PRIMARYKEY_NO)                    '111組めの最低オッズ
            CreateCol(458) = GfnSetFieldInfo("OddsHigh111", WIDEHYO_LEN, PRIMARYKEY_NO)                   '111組めの最高オッズ
            ' For 459: 459 − 16 = 443, and 443 \ 4 = 110 with remainder 3, so this is group 111,
            ' offset 3, Ninki111.
            CreateCol(459) = GfnSetFieldInfo("Ninki111", 3, PRIMARYKEY_NO)                                '111組めの人気順
            CreateCol(460) = GfnSetFieldInfo("Kumi112", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】112組めの組番
            CreateCol(461) = GfnSetFieldInfo("OddsLow112", WIDEHYO_LEN, PRIMARYKEY_NO)                    '112組めの最低オッズ
            CreateCol(462) = GfnSetFieldInfo("OddsHigh112", WIDEHYO_LEN, PRIMARYKEY_NO)                   '112組めの最高オッズ
            CreateCol(463) = GfnSetFieldInfo("Ninki112", 3, PRIMARYKEY_NO)                                '112組めの人気順
            CreateCol(464) = GfnSetFieldInfo("Kumi113", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】113組めの組番
            CreateCol(465) = GfnSetFieldInfo("OddsLow113", WIDEHYO_LEN, PRIMARYKEY_NO)                    '113組めの最低オッズ
            CreateCol(466) = GfnSetFieldInfo("OddsHigh113", WIDEHYO_LEN, PRIMARYKEY_NO)                   '113組めの最高オッズ
            CreateCol(467) = GfnSetFieldInfo("Ninki113", 3, PRIMARYKEY_NO)                                '113組めの人気順
            CreateCol(468) = GfnSetFieldInfo("Kumi114", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】114組めの組番
            CreateCol(469) = GfnSetFieldInfo("OddsLow114", WIDEHYO_LEN, PRIMARYKEY_NO)                    '114組めの最低オッズ
            CreateCol(470) = GfnSetFieldInfo("OddsHigh114", WIDEHYO_LEN, PRIMARYKEY_NO)                   '114組めの最高オッズ
            CreateCol(471) = GfnSetFieldInfo("Ninki114", 3, PRIMARYKEY_NO)                                '114組めの人気順
            ' Group 115 starts at 16 + 4 × 114 = 472.
            CreateCol(472) = GfnSetFieldInfo("Kumi115", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】115組めの組番
            CreateCol(473) = GfnSetFieldInfo("OddsLow115", WIDEHYO_LEN, PRIMARYKEY_NO)                    '115組めの最低オッズ
            CreateCol(474) = GfnSetFieldInfo("OddsHigh115", WIDEHYO_LEN, PRIMARYKEY_NO)                   '115組めの最高オッズ
            CreateCol(475) = GfnSetFieldInfo("Ninki115", 3, PRIMARYKEY_NO)                                '115組めの人気順
            CreateCol(476) = GfnSetFieldInfo("Kumi116", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】116組めの組番
            CreateCol(477) = GfnSetFieldInfo("OddsLow116", WIDEHYO_LEN, PRIMARYKEY_NO)                    '116組めの最低オッズ
            CreateCol(478) = GfnSetFieldInfo("OddsHigh116", WIDEHYO_LEN, PRIMARYKEY_NO)                   '116組めの最高オッズ
            CreateCol(479) = GfnSetFieldInfo("Ninki116", 3, PRIMARYKEY_NO)                                '116組めの人気順
            CreateCol(480) = GfnSetFieldInfo("Kumi117", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】117組めの組番
            CreateCol(481) = GfnSetFieldInfo("OddsLow117", WIDEHYO_LEN, PRIMARYKEY_NO)                    '117組めの最低オッズ
            CreateCol(482) = GfnSetFieldInfo("OddsHigh117", WIDEHYO_LEN, PRIMARYKEY_NO)                   '117組めの最高オッズ
            CreateCol(483) = GfnSetFieldInfo("Ninki117", 3, PRIMARYKEY_NO)                                '117組めの人気順
            CreateCol(484) = GfnSetFieldInfo("Kumi118", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】118組めの組番
            CreateCol(485) = GfnSetFieldInfo("OddsLow118", WIDEHYO_LEN, PRIMARYKEY_NO)                    '118組めの最低オッズ
            CreateCol(486) = GfnSetFieldInfo("OddsHigh118", WIDEHYO_LEN, PRIMARYKEY_NO)                   '118組めの最高オッズ
            CreateCol(487) = GfnSetFieldInfo("Ninki118", 3, PRIMARYKEY_NO)                                '118組めの人気順
            CreateCol(488) = GfnSetFieldInfo("Kumi119", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】119組めの組番
            CreateCol(489) = GfnSetFieldInfo("OddsLow119", WIDEHYO_LEN, PRIMARYKEY_NO)                    '119組めの最低オッズ
            CreateCol(490) = GfnSetFieldInfo("OddsHigh119", WIDEHYO_LEN, PRIMARYKEY_NO)                   '119組めの最高オッズ
            CreateCol(491) = GfnSetFieldInfo("Ninki119", 3, PRIMARYKEY_NO)                                '119組めの人気順
            ' Group 120 starts at 16 + 4 × 119 = 492. Groups 1-120 fill indices 16-495.
            CreateCol(492) = GfnSetFieldInfo("Kumi120", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】120組めの組番
            CreateCol(493) = GfnSetFieldInfo("OddsLow120", WIDEHYO_LEN, PRIMARYKEY_NO)                    '120組めの最低オッズ
            CreateCol(494) = GfnSetFieldInfo("OddsHigh120", WIDEHYO_LEN, PRIMARYKEY_NO)                   '120組めの最高オッズ
            CreateCol(495) = GfnSetFieldInfo("Ninki120", 3, PRIMARYKEY_NO)                                '120組めの人気順
            CreateCol(496) = GfnSetFieldInfo("Kumi121", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】121組めの組番
            CreateCol(497) = GfnSetFieldInfo("OddsLow121", WIDEHYO_LEN, PRIMARYKEY_NO)                    '121組めの最低オッズ
            CreateCol(498) = GfnSetFieldInfo("OddsHigh121", WIDEHYO_LEN, PRIMARYKEY_NO)                   '121組めの最高オッズ
            CreateCol(499) = GfnSetFieldInfo("Ninki121", 3, PRIMARYKEY_NO)                                '121組めの人気順
            ' For 500: 500 − 16 = 484, and 484 \ 4 = 121 with remainder 0, so this is group 122,
            ' offset 0, Kumi122.
            CreateCol(500) = GfnSetFieldInfo("Kumi122", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】122組めの組番
            CreateCol(501) = GfnSetFieldInfo("OddsLow122", WIDEHYO_LEN, PRIMARYKEY_NO)                    '122組めの最低オッズ
            CreateCol(502) = GfnSetFieldInfo("OddsHigh122", WIDEHYO_LEN, PRIMARYKEY_NO)                   '122組めの最高オッズ
            CreateCol(503) = GfnSetFieldInfo("Ninki122", 3, PRIMARYKEY_NO)                                '122組めの人気順
            CreateCol(504) = GfnSetFieldInfo("Kumi123", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】123組めの組番
            CreateCol(505) = GfnSetFieldInfo("OddsLow123", WIDEHYO_LEN, PRIMARYKEY_NO)                    '123組めの最低オッズ
            CreateCol(506) = GfnSetFieldInfo("OddsHigh123", WIDEHYO_LEN, PRIMARYKEY_NO)                   '123組めの最高オッズ
            CreateCol(507) = GfnSetFieldInfo("Ninki123", 3, PRIMARYKEY_NO)                                '123組めの人気順
            CreateCol(508) = GfnSetFieldInfo("Kumi124", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】124組めの組番
            CreateCol(509) = GfnSetFieldInfo("OddsLow124", WIDEHYO_LEN, PRIMARYKEY_NO)                    '124組めの最低オッズ
            CreateCol(510) = GfnSetFieldInfo("OddsHigh124", WIDEHYO_LEN, PRIMARYKEY_NO)                   '124組めの最高オッズ
            CreateCol(511) = GfnSetFieldInfo("Ninki124", 3, PRIMARYKEY_NO)                                '124組めの人気順
            ' Group 125 starts at 16 + 4 × 124 = 512.
            CreateCol(512) = GfnSetFieldInfo("Kumi125", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】125組めの組番
            CreateCol(513) = GfnSetFieldInfo("OddsLow125", WIDEHYO_LEN, PRIMARYKEY_NO)                    '125組めの最低オッズ
            CreateCol(514) = GfnSetFieldInfo("OddsHigh125", WIDEHYO_LEN, PRIMARYKEY_NO)                   '125組めの最高オッズ
            CreateCol(515) = GfnSetFieldInfo("Ninki125", 3, PRIMARYKEY_NO)                                '125組めの人気順
            CreateCol(516) = GfnSetFieldInfo("Kumi126", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】126組めの組番
            CreateCol(517) = GfnSetFieldInfo("OddsLow126", WIDEHYO_LEN, PRIMARYKEY_NO)                    '126組めの最低オッズ
            CreateCol(518) = GfnSetFieldInfo("OddsHigh126", WIDEHYO_LEN, PRIMARYKEY_NO)                   '126組めの最高オッズ
            CreateCol(519) = GfnSetFieldInfo("Ninki126", 3, PRIMARYKEY_NO)                                '126組めの人気順
            CreateCol(520) = GfnSetFieldInfo("Kumi127", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】127組めの組番
            CreateCol(521) = GfnSetFieldInfo("OddsLow127", WIDEHYO_LEN, PRIMARYKEY_NO)                    '127組めの最低オッズ
            CreateCol(522) = GfnSetFieldInfo("OddsHigh127", WIDEHYO_LEN, PRIMARYKEY_NO)                   '127組めの最高オッズ
            CreateCol(523) = GfnSetFieldInfo("Ninki127", 3, PRIMARYKEY_NO)                                '127組めの人気順
            CreateCol(524) = GfnSetFieldInfo("Kumi128", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】128組めの組番
            CreateCol(525) = GfnSetFieldInfo("OddsLow128", WIDEHYO_LEN, PRIMARYKEY_NO)                    '128組めの最低オッズ
            CreateCol(526) = GfnSetFieldInfo("OddsHigh128", WIDEHYO_LEN, PRIMARYKEY_NO)                   '128組めの最高オッズ
            CreateCol(527) = GfnSetFieldInfo("Ninki128", 3, PRIMARYKEY_NO)                                '128組めの人気順
            CreateCol(528) = GfnSetFieldInfo("Kumi129", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】129組めの組番
            CreateCol(529) = GfnSetFieldInfo("OddsLow129", WIDEHYO_LEN, PRIMARYKEY_NO)                    '129組めの最低オッズ
            CreateCol(530) = GfnSetFieldInfo("OddsHigh129", WIDEHYO_LEN, PRIMARYKEY_NO)                   '129組めの最高オッズ
            CreateCol(531) = GfnSetFieldInfo("Ninki129", 3, PRIMARYKEY_NO)                                '129組めの人気順
            ' Group 130 starts at 16 + 4 × 129 = 532.
            CreateCol(532) = GfnSetFieldInfo("Kumi130", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】130組めの組番
            CreateCol(533) = GfnSetFieldInfo("OddsLow130", WIDEHYO_LEN, PRIMARYKEY_NO)                    '130組めの最低オッズ
            CreateCol(534) = GfnSetFieldInfo("OddsHigh130", WIDEHYO_LEN, PRIMARYKEY_NO)                   '130組めの最高オッズ
            CreateCol(535) = GfnSetFieldInfo("Ninki130", 3, PRIMARYKEY_NO)                                '130組めの人気順
            CreateCol(536) = GfnSetFieldInfo("Kumi131", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】131組めの組番
            CreateCol(537) = GfnSetFieldInfo("OddsLow131", WIDEHYO_LEN, PRIMARYKEY_NO)                    '131組めの最低オッズ
            CreateCol(538) = GfnSetFieldInfo("OddsHigh131", WIDEHYO_LEN, PRIMARYKEY_NO)                   '131組めの最高オッズ
            CreateCol(539) = GfnSetFieldInfo("Ninki131", 3, PRIMARYKEY_NO)                                '131組めの人気順
            CreateCol(540) = GfnSetFieldInfo("Kumi132", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】132組めの組番
            CreateCol(541) = GfnSetFieldInfo("OddsLow132", WIDEHYO_LEN, PRIMARYKEY_NO)                    '132組めの最低オッズ
            CreateCol(542) = GfnSetFieldInfo("OddsHigh132", WIDEHYO_LEN, PRIMARYKEY_NO)                   '132組めの最高オッズ
            CreateCol(543) = GfnSetFieldInfo("Ninki132", 3, PRIMARYKEY_NO)                                '132組めの人気順
            CreateCol(544) = GfnSetFieldInfo("Kumi133", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】133組めの組番
            CreateCol(545) = GfnSetFieldInfo("OddsLow133", WIDEHYO_LEN, PRIMARYKEY_NO)                    '133組めの最低オッズ
            ' For 546: 546 − 16 = 530, and 530 \ 4 = 132 with remainder 2, so this is group 133,
            ' offset 2, OddsHigh133.
            CreateCol(546) = GfnSetFieldInfo("OddsHigh133", WIDEHYO_LEN, PRIMARYKEY_NO)                   '133組めの最高オッズ
            CreateCol(547) = GfnSetFieldInfo("Ninki133", 3, PRIMARYKEY_NO)                                '133組めの人気順
            CreateCol(548) = GfnSetFieldInfo("Kumi134", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】134組めの組番
            CreateCol(549) = GfnSetFieldInfo("OddsLow134", WIDEHYO_LEN, PRIMARYKEY_NO)                    '134組めの最低オッズ
            CreateCol(550) = GfnSetFieldInfo("OddsHigh134", WIDEHYO_LEN, PRIMARYKEY_NO)                   '134組めの最高オッズ
            CreateCol(551) = GfnSetFieldInfo("Ninki134", 3, PRIMARYKEY_NO)                                '134組めの人気順
            ' Group 135 starts at 16 + 4 × 134 = 552, and 18 groups follow it.
            CreateCol(552) = GfnSetFieldInfo("Kumi135", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】135組めの組番
            CreateCol(553) = GfnSetFieldInfo("OddsLow135", WIDEHYO_LEN, PRIMARYKEY_NO)                    '135組めの最低オッズ
            CreateCol(554) = GfnSetFieldInfo("OddsHigh135", WIDEHYO_LEN, PRIMARYKEY_NO)                   '135組めの最高オッズ
            CreateCol(555) = GfnSetFieldInfo("Ninki135", 3, PRIMARYKEY_NO)                                '135組めの人気順
            CreateCol(556) = GfnSetFieldInfo("Kumi136", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】136組めの組番
            CreateCol(557) = GfnSetFieldInfo("OddsLow136", WIDEHYO_LEN, PRIMARYKEY_NO)                    '136組めの最低オッズ
            CreateCol(558) = GfnSetFieldInfo("OddsHigh136", WIDEHYO_LEN, PRIMARYKEY_NO)                   '136組めの最高オッズ
            CreateCol(559) = GfnSetFieldInfo("Ninki136", 3, PRIMARYKEY_NO)                                '136組めの人気順
            CreateCol(560) = GfnSetFieldInfo("Kumi137", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】137組めの組番
            CreateCol(561) = GfnSetFieldInfo("OddsLow137", WIDEHYO_LEN, PRIMARYKEY_NO)                    '137組めの最低オッズ
            CreateCol(562) = GfnSetFieldInfo("OddsHigh137", WIDEHYO_LEN, PRIMARYKEY_NO)                   '137組めの最高オッズ
            CreateCol(563) = GfnSetFieldInfo("Ninki137", 3, PRIMARYKEY_NO)                                '137組めの人気順
            CreateCol(564) = GfnSetFieldInfo("Kumi138", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】138組めの組番
            CreateCol(565) = GfnSetFieldInfo("OddsLow138", WIDEHYO_LEN, PRIMARYKEY_NO)                    '138組めの最低オッズ
            CreateCol(566) = GfnSetFieldInfo("OddsHigh138", WIDEHYO_LEN, PRIMARYKEY_NO)                   '138組めの最高オッズ
            CreateCol(567) = GfnSetFieldInfo("Ninki138", 3, PRIMARYKEY_NO)                                '138組めの人気順
            CreateCol(568) = GfnSetFieldInfo("Kumi139", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】139組めの組番
            CreateCol(569) = GfnSetFieldInfo("OddsLow139", WIDEHYO_LEN, PRIMARYKEY_NO)                    '139組めの最低オッズ
            CreateCol(570) = GfnSetFieldInfo("OddsHigh139", WIDEHYO_LEN, PRIMARYKEY_NO)                   '139組めの最高オッズ
            CreateCol(571) = GfnSetFieldInfo("Ninki139", 3, PRIMARYKEY_NO)                                '139組めの人気順
            ' Group 140 starts at 16 + 4 × 139 = 572. It and the 13 groups after it fill 14 × 4 =
            ' 56 columns, indices 572-627.
            CreateCol(572) = GfnSetFieldInfo("Kumi140", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】140組めの組番
            CreateCol(573) = GfnSetFieldInfo("OddsLow140", WIDEHYO_LEN, PRIMARYKEY_NO)                    '140組めの最低オッズ
            CreateCol(574) = GfnSetFieldInfo("OddsHigh140", WIDEHYO_LEN, PRIMARYKEY_NO)                   '140組めの最高オッズ
            CreateCol(575) = GfnSetFieldInfo("Ninki140", 3, PRIMARYKEY_NO)                                '140組めの人気順
            CreateCol(576) = GfnSetFieldInfo("Kumi141", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】141組めの組番
            CreateCol(577) = GfnSetFieldInfo("OddsLow141", WIDEHYO_LEN, PRIMARYKEY_NO)                    '141組めの最低オッズ
            CreateCol(578) = GfnSetFieldInfo("OddsHigh141", WIDEHYO_LEN, PRIMARYKEY_NO)                   '141組めの最高オッズ
            CreateCol(579) = GfnSetFieldInfo("Ninki141", 3, PRIMARYKEY_NO)                                '141組めの人気順
            CreateCol(580) = GfnSetFieldInfo("Kumi142", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】142組めの組番
            CreateCol(581) = GfnSetFieldInfo("OddsLow142", WIDEHYO_LEN, PRIMARYKEY_NO)                    '142組めの最低オッズ
            CreateCol(582) = GfnSetFieldInfo("OddsHigh142", WIDEHYO_LEN, PRIMARYKEY_NO)                   '142組めの最高オッズ
            CreateCol(583) = GfnSetFieldInfo("Ninki142", 3, PRIMARYKEY_NO)                                '142組めの人気順
            CreateCol(584) = GfnSetFieldInfo("Kumi143", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】143組めの組番
            CreateCol(585) = GfnSetFieldInfo("OddsLow143", WIDEHYO_LEN, PRIMARYKEY_NO)                    '143組めの最低オッズ
            CreateCol(586) = GfnSetFieldInfo("OddsHigh143", WIDEHYO_LEN, PRIMARYKEY_NO)                   '143組めの最高オッズ
            CreateCol(587) = GfnSetFieldInfo("Ninki143", 3, PRIMARYKEY_NO)                                '143組めの人気順
            CreateCol(588) = GfnSetFieldInfo("Kumi144", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】144組めの組番
            CreateCol(589) = GfnSetFieldInfo("OddsLow144", WIDEHYO_LEN, PRIMARYKEY_NO)                    '144組めの最低オッズ
            CreateCol(590) = GfnSetFieldInfo("OddsHigh144", WIDEHYO_LEN, PRIMARYKEY_NO)                   '144組めの最高オッズ
            CreateCol(591) = GfnSetFieldInfo("Ninki144", 3, PRIMARYKEY_NO)                                '144組めの人気順
            ' Group 145 starts at 16 + 4 × 144 = 592.
            CreateCol(592) = GfnSetFieldInfo("Kumi145", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】145組めの組番
            CreateCol(593) = GfnSetFieldInfo("OddsLow145", WIDEHYO_LEN, PRIMARYKEY_NO)                    '145組めの最低オッズ
            CreateCol(594) = GfnSetFieldInfo("OddsHigh145", WIDEHYO_LEN, PRIMARYKEY_NO)                   '145組めの最高オッズ
            CreateCol(595) = GfnSetFieldInfo("Ninki145", 3, PRIMARYKEY_NO)                                '145組めの人気順
            CreateCol(596) = GfnSetFieldInfo("Kumi146", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】146組めの組番
            CreateCol(597) = GfnSetFieldInfo("OddsLow146", WIDEHYO_LEN, PRIMARYKEY_NO)                    '146組めの最低オッズ
            CreateCol(598) = GfnSetFieldInfo("OddsHigh146", WIDEHYO_LEN, PRIMARYKEY_NO)                   '146組めの最高オッズ
            CreateCol(599) = GfnSetFieldInfo("Ninki146", 3, PRIMARYKEY_NO)                                '146組めの人気順
            CreateCol(600) = GfnSetFieldInfo("Kumi147", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】147組めの組番
            CreateCol(601) = GfnSetFieldInfo("OddsLow147", WIDEHYO_LEN, PRIMARYKEY_NO)                    '147組めの最低オッズ
            CreateCol(602) = GfnSetFieldInfo("OddsHigh147", WIDEHYO_LEN, PRIMARYKEY_NO)                   '147組めの最高オッズ
            CreateCol(603) = GfnSetFieldInfo("Ninki147", 3, PRIMARYKEY_NO)                                '147組めの人気順
            CreateCol(604) = GfnSetFieldInfo("Kumi148", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】148組めの組番
            CreateCol(605) = GfnSetFieldInfo("OddsLow148", WIDEHYO_LEN, PRIMARYKEY_NO)                    '148組めの最低オッズ
            CreateCol(606) = GfnSetFieldInfo("OddsHigh148", WIDEHYO_LEN, PRIMARYKEY_NO)                   '148組めの最高オッズ
            CreateCol(607) = GfnSetFieldInfo("Ninki148", 3, PRIMARYKEY_NO)                                '148組めの人気順
            CreateCol(608) = GfnSetFieldInfo("Kumi149", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】149組めの組番
            CreateCol(609) = GfnSetFieldInfo("OddsLow149", WIDEHYO_LEN, PRIMARYKEY_NO)                    '149組めの最低オッズ
            CreateCol(610) = GfnSetFieldInfo("OddsHigh149", WIDEHYO_LEN, PRIMARYKEY_NO)                   '149組めの最高オッズ
            CreateCol(611) = GfnSetFieldInfo("Ninki149", 3, PRIMARYKEY_NO)                                '149組めの人気順
            ' Group 150 starts at 16 + 4 × 149 = 612.
            CreateCol(612) = GfnSetFieldInfo("Kumi150", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】150組めの組番
            CreateCol(613) = GfnSetFieldInfo("OddsLow150", WIDEHYO_LEN, PRIMARYKEY_NO)                    '150組めの最低オッズ
            ' For 614: 614 − 16 = 598, and 598 \ 4 = 149 with remainder 2, so this is group 150,
            ' offset 2, OddsHigh150.
            CreateCol(614) = GfnSetFieldInfo("OddsHigh150", WIDEHYO_LEN, PRIMARYKEY_NO)                   '150組めの最高オッズ
            CreateCol(615) = GfnSetFieldInfo("Ninki150", 3, PRIMARYKEY_NO)                                '150組めの人気順
            ' Group 151 starts at 16 + 4 × 150 = 616.
            CreateCol(616) = GfnSetFieldInfo("Kumi151", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】151組めの組番
            CreateCol(617) = GfnSetFieldInfo("OddsLow151", WIDEHYO_LEN, PRIMARYKEY_NO)                    '151組めの最低オッズ
            CreateCol(618) = GfnSetFieldInfo("OddsHigh151", WIDEHYO_LEN, PRIMARYKEY_NO)                   '151組めの最高オッズ
            CreateCol(619) = GfnSetFieldInfo("Ninki151", 3, PRIMARYKEY_NO)                                '151組めの人気順
            ' Group 152 starts at 16 + 4 × 151 = 620 and ends at 623, one group before the last.
            CreateCol(620) = GfnSetFieldInfo("Kumi152", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】152組めの組番
            CreateCol(621) = GfnSetFieldInfo("OddsLow152", WIDEHYO_LEN, PRIMARYKEY_NO)                    '152組めの最低オッズ
            CreateCol(622) = GfnSetFieldInfo("OddsHigh152", WIDEHYO_LEN, PRIMARYKEY_NO)                   '152組めの最高オッズ
            CreateCol(623) = GfnSetFieldInfo("Ninki152", 3, PRIMARYKEY_NO)                                '152組めの人気順
            ' The last group, 153, starts at 16 + 4 × 152 = 624 and ends at 627. That leaves
            ' exactly 628 and 629 for the two trailing columns.
            CreateCol(624) = GfnSetFieldInfo("Kumi153", KUMI_LEN_WIDEHYO, PRIMARYKEY_NO)                  '【拡張】153組めの組番
            ' Among the 612 group columns, WIDEHYO_LEN sizes 306 (two per group), KUMI_LEN_WIDEHYO
            ' sizes 153, and the literal 3 sizes the remaining 153.
            CreateCol(625) = GfnSetFieldInfo("OddsLow153", WIDEHYO_LEN, PRIMARYKEY_NO)                    '153組めの最低オッズ
            CreateCol(626) = GfnSetFieldInfo("OddsHigh153", WIDEHYO_LEN, PRIMARYKEY_NO)                   '153組めの最高オッズ
            ' Ninki153 at 627 = 15 + 4 × 153 is the last group column. Counting the four 2-wide
            ' time columns, 4 + 153 = 157 columns in the whole list have literal widths rather
            ' than named constants.
            CreateCol(627) = GfnSetFieldInfo("Ninki153", 3, PRIMARYKEY_NO)                                '153組めの人気順
            ' The vote total comes after all 153 groups, at 628 = 16 + 153 × 4. Its width comes
            ' from SEISUU_LEN, not from the odds widths.
            CreateCol(628) = GfnSetFieldInfo("TotalHyosuWide", SEISUU_LEN, PRIMARYKEY_NO)                 '票数合計(ワイド)
            ' The record separator is a column of its own at the last index. Anything inserted
            ' before it moves it up one index, and the ReDim bound has to move with it.
            CreateCol(629) = GfnSetFieldInfo("crlf", CRLF_LEN, PRIMARYKEY_NO)                             'レコード区切り


            ' Both GfnOdds3Table and GfnOdds3TableUpdate_4X0 build their table from this one list,
            ' so a fresh install and an upgrade produce the same layout. Changing the list changes
            ' both paths.
            Return CreateCol

        Catch myEx As Exception
            ' Every index here is a literal inside 0-629, so an exception comes from
            ' GfnSetFieldInfo. It is passed up without any partial list being returned.
            Throw myEx
        End Try

    End Function

    ''' <summary>
    ''' JV_O3_ODDS_WIDEテーブル更新(4.X.0仕様)
    ''' ①4.X.0向けのテーブルにリネームする
    ''' ②テーブルにオッズカラムを追加
    ''' </summary>
    Public Shared Function GfnOdds3TableUpdate_4X0() As Boolean
        ' CreateCol is filled from MfnGetFields only after the move has succeeded. So when the
        ' move fails, the method returns before any column list is built or any table is created.
        Dim CreateCol() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' The steps inside the Try go move, then build, then create. The create targets the live
        ' name, so it can only succeed once the move has freed that name.
        Try
            'テーブルのリネーム
            If gfnTableMove(gstrTNM_JvO3OddsWide, gstrTNM_BkupJvO3OddsWide) = False Then
                ' At this point nothing has been created, and this method makes no attempt to undo
                ' or retry the move. The caller gets False with no further detail.
                Return False
            End If

            'カラム情報の取得
            CreateCol = MfnGetFields() 'オッズカラムを増やしたJV_O3_ODDS_WIDE

            'テーブル作成
            If Not gBriraRen.TableCreate(gstrTNM_JvO3OddsWide, CreateCol) Then
                ' A False here comes after a successful move, so the old rows are already under
                ' gstrTNM_BkupJvO3OddsWide, and this method does not move them back. Unlike
                ' GfnOdds3Table, this check does not read ErrCode, so ERR_TABLE_EXIST also returns
                ' False.
                Return False
            End If

            ' Reached only when both the move and the create succeeded. The new table is empty
            ' until GfnOdds3TableTransfer_4X0 copies the rows back.
            Return True

        Catch myEx As Exception
            ' Exceptions from the move or the create are rethrown, not turned into False. If the
            ' move has already happened, an exception from the create leaves the rows under the
            ' backup name, the same as a False result.
            Throw myEx
        Finally
        End Try
    End Function

    ''' <summary>
    ''' JV_O3_ODDS_WIDEテーブル パダー追加(4.X.0仕様)
    ''' </summary>
    Public Shared Function GfnOdds3TableTransfer_4X0() As Boolean
        ' SelectCol is an array of SelectInfo entries, not the DataFieldInfo type used by the
        ' create methods. It holds only the six key names and is rebuilt on each call.
        Dim SelectCol() As BriraRen.BriraRen.SelectInfo = Nothing
        ' The declared type is the JV_O3_ODDS_WIDE structure from JVLink_Stluct_4X0. The instance
        ' is created before the Try, so it already exists when building SelectCol begins.
        Dim prmBkupData1 As JVLink_Stluct_4X0.JV_O3_ODDS_WIDE
        ' This new, empty structure is only passed to the transfer call. Nothing in this method
        ' fills it.
        prmBkupData1 = New JVLink_Stluct_4X0.JV_O3_ODDS_WIDE 'パダーテーブル用(ダミー)
        ' The Try covers building the six key entries and the transfer call. Neither GfnOdds3Table
        ' nor GfnOdds3TableUpdate_4X0 is called from here, so both tables must already be in place
        ' when this runs.
        Try
            'ﾊﾟﾀﾞｰ追加
            ReDim SelectCol(5)
            ' All six key entries pass "" as their second argument. The same array serves as both
            ' the source and the destination key list in the transfer call.
            SelectCol(0) = GfnSetSelectFieldInfo("Year", "")
            ' SelectCol(1) to SelectCol(5) follow the key order of CreateCol(4) to CreateCol(8).
            ' Keeping the two lists in the same order keeps the mapping from SelectCol(k) to
            ' CreateCol(k + 3) intact.
            SelectCol(1) = GfnSetSelectFieldInfo("MonthDay", "")
            SelectCol(2) = GfnSetSelectFieldInfo("JyoCD", "")
            ' Kaiji is SelectCol(3), and 3 + 3 = 6 matches its index in MfnGetFields.
            SelectCol(3) = GfnSetSelectFieldInfo("Kaiji", "")
            SelectCol(4) = GfnSetSelectFieldInfo("Nichiji", "")
            ' SelectCol(5) fills the last of the six slots that ReDim SelectCol(5) made. A seventh
            ' key name would need ReDim SelectCol(6) first, or its assignment throws
            ' IndexOutOfRangeException.
            SelectCol(5) = GfnSetSelectFieldInfo("RaceNum", "")

            ' Copies rows from gstrTNM_BkupJvO3OddsWide into the new gstrTNM_JvO3OddsWide. Call
            ' this only after GfnOdds3TableUpdate_4X0 has returned True, because that call moves
            ' the old rows to the backup name and builds the new layout under the live name.
            ' Source and destination share one key list. That only works while both tables have
            ' the six key columns under the same names. The remaining arguments, 2654, False,
            ' "Year" and True, are passed exactly as they stand, so change them only together with
            ' GfnJvTableTransfer_4X0.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO3OddsWide, SelectCol, gstrTNM_JvO3OddsWide, SelectCol, prmBkupData1, 2654, False, "Year", True) Then
                ' This method does nothing to the backup table on failure. Whatever state the
                ' transfer left behind stays as it is.
                Return False
            End If

            ' Reached only when the transfer returned True. Together with GfnOdds3TableUpdate_4X0,
            ' this completes the upgrade.
            Return True

        Catch ex As Exception
            ' Exceptions from the transfer are rethrown rather than turned into False, so callers
            ' must handle both.
            Throw ex
        Finally
        End Try
    End Function

End Class
