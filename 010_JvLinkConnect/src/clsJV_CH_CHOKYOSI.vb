''' <summary>
''' Trainer master table definition. The one field list in MfnGetFields serves both first creation
''' and the schema upgrade, so both paths build the same layout. The upgrade is two separate public
''' calls: GfnChChokyosiTableUpdate_4X0 moves the old table aside and creates the new one, then
''' GfnChChokyosiTableTransfer_4X0 copies the records. Callers must run them in that order, because
''' the transfer reads the table the update renamed.
''' </summary>
Public Class clsJV_CH_CHOKYOSI
    '調教師マスタ

#Region "定数"
    ''' <summary>
    ''' Live table name. TableCreate uses it in both creation paths, and the transfer uses it as its
    ''' second table, so all three work on the same table.
    ''' </summary>
    Public Shared gstrTNM_JvChChokyosi As String = "JV_CH_CHOKYOSI"
    ''' <summary>
    ''' Name the old table is moved to during the upgrade. The transfer then reads from this same
    ''' name, so the two constants must stay distinct or the move would have nowhere to go.
    ''' </summary>
    Public Shared gstrTNM_BkupJvChChokyosi As String = "JV4X0_CH_CHOKYOSI"
#End Region

    '正常終了：True, 異常終了：False
    Public Shared Function GfnChChokyosiTable() As Boolean

        ' Filled only by the MfnGetFields call below. Each call of this method builds its own
        ' array, so no layout state is kept between calls or shared with the two upgrade methods.
        Dim uFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Creates the live table if it is missing. Returns True when the table was created or
        ' already exists, and False for any other TableCreate failure. Exceptions are passed on to
        ' the caller rather than turned into False.
        Try
            'フィールド情報取得
            uFieldInfo = MfnGetFields()
            '標準データベース作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvChChokyosi, uFieldInfo) = False Then
                ' An existing table counts as success, so this can run on every start and still
                ' returns True after the first run. Any other error code returns False.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' Only the error code is checked here. The existing table's columns are never
                    ' compared with MfnGetFields. A table still in an older layout therefore also
                    ' returns True and is left as it is, so bringing it to the current layout is
                    ' the job of the update and transfer pair, not of this method.
                    Return True
                Else
                    ' Every failure other than an existing table ends up as this one False. The
                    ' error code is read for the comparison above but is not passed back, so a
                    ' caller cannot tell one failure from another by the return value alone.
                    Return False
                End If
            End If

            ' Reached when TableCreate returned True, so a new table with all 577 columns now
            ' exists under the live name. It holds no rows, because nothing in this method copies
            ' or inserts data.
            Return True
        Catch oExcept As Exception
            ' Exceptions from MfnGetFields or TableCreate go up unchanged. The Boolean result is
            ' kept for failures that TableCreate reports through its own return value and ErrCode.
            Throw oExcept
        End Try
    End Function

    ''' <summary>
    ''' Builds the full column list in table order: name, width and key flag for each entry. The 577
    ''' widths add up to 3862, which is the literal record length passed in
    ''' GfnChChokyosiTableTransfer_4X0. Adding, removing or resizing a field changes that total, and
    ''' the literal must change with it. For example, widening Syotai from 20 to 22 makes the total
    ''' 3864. Each call returns a newly built array.
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Local to each call, so the creation path and the update path each get their own array.
        ' Nothing one caller does to its copy can change the layout another caller receives.
        Dim uFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' If any GfnSetFieldInfo call throws, control leaves before the Return below. Callers
        ' never receive a partly filled array, and TableCreate is never reached with one.
        Try
            ' ReDim takes an upper bound, so 577 - 1 gives indexes 0 to 576, which is 577 entries.
            ' The last assignment is index 576. Adding a field means raising 577, and every later
            ' index moves by one. A skipped index leaves its slot at the default value instead of
            ' a field.
            ReDim uFieldInfo(577 - 1)
            ' Fixed leading group: 15 columns at indexes 0 to 14, with widths adding up to 215.
            ' That is 2+1+8+5+1+8+8+8+34+30+8+80+1+1+20.
            uFieldInfo(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions are counted from 0 across the 3862-wide layout. RecordSpec takes positions
            ' 0 and 1, and this 1-wide column takes position 2.
            uFieldInfo(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 3 to 10. This column, IssueDate, DelDate and BirthDate are all 8 wide,
            ' which makes 32 positions in total within the leading group.
            uFieldInfo(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' ChokyosiCode is the only entry marked KEY, so the table holds at most one row per
            ' 5-character code. The transfer also selects on this column, which ties the copy to
            ' this key.
            uFieldInfo(3) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode", 5, BriraRen.BriraRen.PRIMARY_KEY.KEY)
            ' Position 16, right after the key at positions 11 to 15. A change to the key width
            ' would move this position and every later one by the same amount.
            uFieldInfo(4) = clsTbCreate.GfnSetFieldInfo("DelKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 17 to 24. With DelDate and BirthDate it forms a run of three 8-wide
            ' columns that ends at position 40.
            uFieldInfo(5) = clsTbCreate.GfnSetFieldInfo("IssueDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 25 to 32, directly after IssueDate with no gap. Positions simply follow
            ' the order of the array, so reordering entries also moves every column between them.
            uFieldInfo(6) = clsTbCreate.GfnSetFieldInfo("DelDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 33 to 40. The name columns that follow start at position 41.
            uFieldInfo(7) = clsTbCreate.GfnSetFieldInfo("BirthDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 41 to 74, the 34-wide name column.
            uFieldInfo(8) = clsTbCreate.GfnSetFieldInfo("ChokyosiName", 34, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 75 to 104. Every later position depends on this 30 width. Narrowing it by
            ' 2, for example, would pull Syotai back to 193 to 212 and drop the total from 3862 to
            ' 3860, out of step with the transfer length.
            uFieldInfo(9) = clsTbCreate.GfnSetFieldInfo("ChokyosiNameKana", 30, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 105 to 112, 8 wide like the date columns above.
            uFieldInfo(10) = clsTbCreate.GfnSetFieldInfo("ChokyosiRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 113 to 192. At 80 it is the widest column in the leading group and takes
            ' more than a third of its 215 positions.
            uFieldInfo(11) = clsTbCreate.GfnSetFieldInfo("ChokyosiNameEng", 80, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Position 193, the first of two 1-wide code columns placed next to each other.
            uFieldInfo(12) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Position 194. The leading group has four 1-wide entries: DataKubun, DelKubun, SexCD
            ' and this one.
            uFieldInfo(13) = clsTbCreate.GfnSetFieldInfo("TozaiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 195 to 214, the last of the leading 15 columns. The next entry, Year5 at
            ' index 15, therefore starts at position 215.
            uFieldInfo(14) = clsTbCreate.GfnSetFieldInfo("Syotai", 20, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The 14-column group starts here and is repeated with suffixes 5, 6 and 7 at indexes
            ' 15–28, 29–42 and 43–56. Each repeat is 163 wide (4+4+2+2+2+2+60+20+12+6+1+2+10+36),
            ' so all three take 489. The repeats must keep the same widths in the same order.
            uFieldInfo(15) = clsTbCreate.GfnSetFieldInfo("Year5", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Year5 takes positions 215 to 218, so this column takes 219 to 222.
            uFieldInfo(16) = clsTbCreate.GfnSetFieldInfo("MonthDay5", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 223 to 224. This column and the next three are each 2 wide, so together
            ' they cover 223 to 230.
            uFieldInfo(17) = clsTbCreate.GfnSetFieldInfo("JyoCD5", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 225 to 226.
            uFieldInfo(18) = clsTbCreate.GfnSetFieldInfo("Kaiji5", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 227 to 228.
            uFieldInfo(19) = clsTbCreate.GfnSetFieldInfo("Nichiji5", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 229 to 230. At this point the group has used 16 of its 163 positions, 4 +
            ' 4 + 2 + 2 + 2 + 2.
            uFieldInfo(20) = clsTbCreate.GfnSetFieldInfo("RaceNum5", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 231 to 290. At 60 wide it is the largest column in the repeat, 60 of the
            ' 163.
            uFieldInfo(21) = clsTbCreate.GfnSetFieldInfo("Hondai5", 60, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 291 to 310. This name and the next two end with the group suffix 5, as the
            ' matching names ending in 6 and 7 in the later repeats show.
            uFieldInfo(22) = clsTbCreate.GfnSetFieldInfo("Ryakusyo105", 20, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 311 to 322.
            uFieldInfo(23) = clsTbCreate.GfnSetFieldInfo("Ryakusyo65", 12, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 323 to 328. The three Ryakusyo columns together take 20 + 12 + 6 = 38
            ' positions in each repeat.
            uFieldInfo(24) = clsTbCreate.GfnSetFieldInfo("Ryakusyo35", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Position 329, the only 1-wide column in the repeat.
            uFieldInfo(25) = clsTbCreate.GfnSetFieldInfo("GradeCD5", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 330 to 331.
            uFieldInfo(26) = clsTbCreate.GfnSetFieldInfo("SyussoTosu5", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 332 to 341.
            uFieldInfo(27) = clsTbCreate.GfnSetFieldInfo("KettoNum5", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 342 to 377, the last column of the first repeat. 215 + 163 = 378, which is
            ' where Year6 starts.
            uFieldInfo(28) = clsTbCreate.GfnSetFieldInfo("Bamei5", 36, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Second repeat of the suffixed group. Its widths match suffix 5 entry for entry.
            uFieldInfo(29) = clsTbCreate.GfnSetFieldInfo("Year6", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Each column in this repeat sits 14 indexes and 163 positions after its suffix-5
            ' partner. MonthDay5 is index 16 at positions 219 to 222, so this column is index 30
            ' at 382 to 385, with Year6 before it at 378 to 381.
            uFieldInfo(30) = clsTbCreate.GfnSetFieldInfo("MonthDay6", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 386 to 387, which is JyoCD5's 223 moved on by 163.
            uFieldInfo(31) = clsTbCreate.GfnSetFieldInfo("JyoCD6", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 388 to 389.
            uFieldInfo(32) = clsTbCreate.GfnSetFieldInfo("Kaiji6", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 390 to 391.
            uFieldInfo(33) = clsTbCreate.GfnSetFieldInfo("Nichiji6", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 392 to 393. This ends the run of four 2-wide columns in this repeat.
            uFieldInfo(34) = clsTbCreate.GfnSetFieldInfo("RaceNum6", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 394 to 453, Hondai5's 231 to 290 moved on by 163.
            uFieldInfo(35) = clsTbCreate.GfnSetFieldInfo("Hondai6", 60, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 454 to 473.
            uFieldInfo(36) = clsTbCreate.GfnSetFieldInfo("Ryakusyo106", 20, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 474 to 485.
            uFieldInfo(37) = clsTbCreate.GfnSetFieldInfo("Ryakusyo66", 12, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 486 to 491. It follows Ryakusyo106 and Ryakusyo66 with no gap.
            uFieldInfo(38) = clsTbCreate.GfnSetFieldInfo("Ryakusyo36", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Position 492, the single 1-wide column, 163 after GradeCD5 at 329.
            uFieldInfo(39) = clsTbCreate.GfnSetFieldInfo("GradeCD6", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 493 to 494.
            uFieldInfo(40) = clsTbCreate.GfnSetFieldInfo("SyussoTosu6", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 495 to 504.
            uFieldInfo(41) = clsTbCreate.GfnSetFieldInfo("KettoNum6", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 505 to 540. The second repeat ends at 378 + 163 = 541, where Year7 begins.
            uFieldInfo(42) = clsTbCreate.GfnSetFieldInfo("Bamei6", 36, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Third repeat of the suffixed group. The leading columns end at index 56, so the
            ' running total here is 215 + 489 = 704.
            uFieldInfo(43) = clsTbCreate.GfnSetFieldInfo("Year7", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 545 to 548, after Year7 at 541 to 544. Each column in this repeat sits 28
            ' indexes and 326 positions after its suffix-5 partner. For example, MonthDay5 is at
            ' index 16 and position 219.
            uFieldInfo(44) = clsTbCreate.GfnSetFieldInfo("MonthDay7", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 549 to 550.
            uFieldInfo(45) = clsTbCreate.GfnSetFieldInfo("JyoCD7", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 551 to 552.
            uFieldInfo(46) = clsTbCreate.GfnSetFieldInfo("Kaiji7", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 553 to 554.
            uFieldInfo(47) = clsTbCreate.GfnSetFieldInfo("Nichiji7", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 555 to 556. This ends the 16 positions of date and 2-wide columns at the
            ' start of the third repeat.
            uFieldInfo(48) = clsTbCreate.GfnSetFieldInfo("RaceNum7", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 557 to 616.
            uFieldInfo(49) = clsTbCreate.GfnSetFieldInfo("Hondai7", 60, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 617 to 636.
            uFieldInfo(50) = clsTbCreate.GfnSetFieldInfo("Ryakusyo107", 20, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 637 to 648.
            uFieldInfo(51) = clsTbCreate.GfnSetFieldInfo("Ryakusyo67", 12, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 649 to 654.
            uFieldInfo(52) = clsTbCreate.GfnSetFieldInfo("Ryakusyo37", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Position 655.
            uFieldInfo(53) = clsTbCreate.GfnSetFieldInfo("GradeCD7", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 656 to 657.
            uFieldInfo(54) = clsTbCreate.GfnSetFieldInfo("SyussoTosu7", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 658 to 667.
            uFieldInfo(55) = clsTbCreate.GfnSetFieldInfo("KettoNum7", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 668 to 703, the last of the 57 columns before the yearly groups. The next
            ' column, SetYear1 at index 57, starts at position 704.
            uFieldInfo(56) = clsTbCreate.GfnSetFieldInfo("Bamei7", 36, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' First of three yearly groups. Each has one 4-wide SetYear, four 10-wide amount
            ' columns and 168 counters of width 6. That makes 173 columns and 4 + 40 + 1008 = 1052
            ' wide per group. This group takes indexes 57 to 229.
            uFieldInfo(57) = clsTbCreate.GfnSetFieldInfo("SetYear1", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The four amount columns are 10 wide each. The same widths repeat in groups 2 and 3.
            uFieldInfo(58) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi1", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' SetYear1 takes 704 to 707 and HonSyokinHeichi1 takes 708 to 717, so this column
            ' takes 718 to 727.
            uFieldInfo(59) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai1", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 728 to 737.
            uFieldInfo(60) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi1", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 738 to 747. The yearly group has used 4 + 40 = 44 positions so far, so its
            ' counters start at 704 + 44 = 748.
            uFieldInfo(61) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai1", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 748 to 753. Every counter is 6 wide, so counter n of this group starts at
            ' 742 + 6 × n. A single counter with a different width would break that rule for every
            ' counter after it.
            uFieldInfo(62) = clsTbCreate.GfnSetFieldInfo("Chakukaisu1", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu1 to Chakukaisu168 sit at indexes 62 to 229. The counter number is one
            ' higher than index minus 62. For example, Chakukaisu100 is at index 161.
            uFieldInfo(63) = clsTbCreate.GfnSetFieldInfo("Chakukaisu2", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Index 64, positions 760 to 765. This follows the 742 + 6 × n rule with n = 3.
            uFieldInfo(64) = clsTbCreate.GfnSetFieldInfo("Chakukaisu3", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(65) = clsTbCreate.GfnSetFieldInfo("Chakukaisu4", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(66) = clsTbCreate.GfnSetFieldInfo("Chakukaisu5", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(67) = clsTbCreate.GfnSetFieldInfo("Chakukaisu6", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(68) = clsTbCreate.GfnSetFieldInfo("Chakukaisu7", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 8: index 69, positions 790 to 795.
            uFieldInfo(69) = clsTbCreate.GfnSetFieldInfo("Chakukaisu8", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(70) = clsTbCreate.GfnSetFieldInfo("Chakukaisu9", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 10: index 71, positions 802 to 807.
            uFieldInfo(71) = clsTbCreate.GfnSetFieldInfo("Chakukaisu10", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(72) = clsTbCreate.GfnSetFieldInfo("Chakukaisu11", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(73) = clsTbCreate.GfnSetFieldInfo("Chakukaisu12", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(74) = clsTbCreate.GfnSetFieldInfo("Chakukaisu13", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(75) = clsTbCreate.GfnSetFieldInfo("Chakukaisu14", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(76) = clsTbCreate.GfnSetFieldInfo("Chakukaisu15", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(77) = clsTbCreate.GfnSetFieldInfo("Chakukaisu16", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(78) = clsTbCreate.GfnSetFieldInfo("Chakukaisu17", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(79) = clsTbCreate.GfnSetFieldInfo("Chakukaisu18", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(80) = clsTbCreate.GfnSetFieldInfo("Chakukaisu19", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 20: index 81, positions 862 to 867.
            uFieldInfo(81) = clsTbCreate.GfnSetFieldInfo("Chakukaisu20", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(82) = clsTbCreate.GfnSetFieldInfo("Chakukaisu21", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(83) = clsTbCreate.GfnSetFieldInfo("Chakukaisu22", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(84) = clsTbCreate.GfnSetFieldInfo("Chakukaisu23", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(85) = clsTbCreate.GfnSetFieldInfo("Chakukaisu24", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(86) = clsTbCreate.GfnSetFieldInfo("Chakukaisu25", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(87) = clsTbCreate.GfnSetFieldInfo("Chakukaisu26", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(88) = clsTbCreate.GfnSetFieldInfo("Chakukaisu27", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(89) = clsTbCreate.GfnSetFieldInfo("Chakukaisu28", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(90) = clsTbCreate.GfnSetFieldInfo("Chakukaisu29", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 30: index 91, positions 922 to 927. Its partners at the same place in the
            ' later groups are Chakukaisu198 at 1974 and Chakukaisu366 at 3026, each 1052
            ' positions further on.
            uFieldInfo(91) = clsTbCreate.GfnSetFieldInfo("Chakukaisu30", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(92) = clsTbCreate.GfnSetFieldInfo("Chakukaisu31", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(93) = clsTbCreate.GfnSetFieldInfo("Chakukaisu32", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(94) = clsTbCreate.GfnSetFieldInfo("Chakukaisu33", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(95) = clsTbCreate.GfnSetFieldInfo("Chakukaisu34", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(96) = clsTbCreate.GfnSetFieldInfo("Chakukaisu35", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(97) = clsTbCreate.GfnSetFieldInfo("Chakukaisu36", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(98) = clsTbCreate.GfnSetFieldInfo("Chakukaisu37", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(99) = clsTbCreate.GfnSetFieldInfo("Chakukaisu38", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(100) = clsTbCreate.GfnSetFieldInfo("Chakukaisu39", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 40: index 101, positions 982 to 987.
            uFieldInfo(101) = clsTbCreate.GfnSetFieldInfo("Chakukaisu40", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(102) = clsTbCreate.GfnSetFieldInfo("Chakukaisu41", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(103) = clsTbCreate.GfnSetFieldInfo("Chakukaisu42", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(104) = clsTbCreate.GfnSetFieldInfo("Chakukaisu43", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(105) = clsTbCreate.GfnSetFieldInfo("Chakukaisu44", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(106) = clsTbCreate.GfnSetFieldInfo("Chakukaisu45", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(107) = clsTbCreate.GfnSetFieldInfo("Chakukaisu46", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(108) = clsTbCreate.GfnSetFieldInfo("Chakukaisu47", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(109) = clsTbCreate.GfnSetFieldInfo("Chakukaisu48", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(110) = clsTbCreate.GfnSetFieldInfo("Chakukaisu49", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 50: index 111, positions 1042 to 1047. Its partners in the later groups are
            ' Chakukaisu218 and Chakukaisu386, 168 and 336 counters on.
            uFieldInfo(111) = clsTbCreate.GfnSetFieldInfo("Chakukaisu50", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(112) = clsTbCreate.GfnSetFieldInfo("Chakukaisu51", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(113) = clsTbCreate.GfnSetFieldInfo("Chakukaisu52", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(114) = clsTbCreate.GfnSetFieldInfo("Chakukaisu53", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(115) = clsTbCreate.GfnSetFieldInfo("Chakukaisu54", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(116) = clsTbCreate.GfnSetFieldInfo("Chakukaisu55", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(117) = clsTbCreate.GfnSetFieldInfo("Chakukaisu56", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(118) = clsTbCreate.GfnSetFieldInfo("Chakukaisu57", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(119) = clsTbCreate.GfnSetFieldInfo("Chakukaisu58", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(120) = clsTbCreate.GfnSetFieldInfo("Chakukaisu59", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 60: index 121, positions 1102 to 1107.
            uFieldInfo(121) = clsTbCreate.GfnSetFieldInfo("Chakukaisu60", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(122) = clsTbCreate.GfnSetFieldInfo("Chakukaisu61", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(123) = clsTbCreate.GfnSetFieldInfo("Chakukaisu62", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(124) = clsTbCreate.GfnSetFieldInfo("Chakukaisu63", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(125) = clsTbCreate.GfnSetFieldInfo("Chakukaisu64", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(126) = clsTbCreate.GfnSetFieldInfo("Chakukaisu65", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(127) = clsTbCreate.GfnSetFieldInfo("Chakukaisu66", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(128) = clsTbCreate.GfnSetFieldInfo("Chakukaisu67", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(129) = clsTbCreate.GfnSetFieldInfo("Chakukaisu68", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(130) = clsTbCreate.GfnSetFieldInfo("Chakukaisu69", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 70: index 131, positions 1162 to 1167.
            uFieldInfo(131) = clsTbCreate.GfnSetFieldInfo("Chakukaisu70", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(132) = clsTbCreate.GfnSetFieldInfo("Chakukaisu71", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(133) = clsTbCreate.GfnSetFieldInfo("Chakukaisu72", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(134) = clsTbCreate.GfnSetFieldInfo("Chakukaisu73", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(135) = clsTbCreate.GfnSetFieldInfo("Chakukaisu74", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(136) = clsTbCreate.GfnSetFieldInfo("Chakukaisu75", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(137) = clsTbCreate.GfnSetFieldInfo("Chakukaisu76", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(138) = clsTbCreate.GfnSetFieldInfo("Chakukaisu77", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(139) = clsTbCreate.GfnSetFieldInfo("Chakukaisu78", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(140) = clsTbCreate.GfnSetFieldInfo("Chakukaisu79", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 80: index 141, positions 1222 to 1227.
            uFieldInfo(141) = clsTbCreate.GfnSetFieldInfo("Chakukaisu80", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(142) = clsTbCreate.GfnSetFieldInfo("Chakukaisu81", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(143) = clsTbCreate.GfnSetFieldInfo("Chakukaisu82", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(144) = clsTbCreate.GfnSetFieldInfo("Chakukaisu83", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(145) = clsTbCreate.GfnSetFieldInfo("Chakukaisu84", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(146) = clsTbCreate.GfnSetFieldInfo("Chakukaisu85", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(147) = clsTbCreate.GfnSetFieldInfo("Chakukaisu86", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(148) = clsTbCreate.GfnSetFieldInfo("Chakukaisu87", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(149) = clsTbCreate.GfnSetFieldInfo("Chakukaisu88", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(150) = clsTbCreate.GfnSetFieldInfo("Chakukaisu89", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 90: index 151, positions 1282 to 1287.
            uFieldInfo(151) = clsTbCreate.GfnSetFieldInfo("Chakukaisu90", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(152) = clsTbCreate.GfnSetFieldInfo("Chakukaisu91", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(153) = clsTbCreate.GfnSetFieldInfo("Chakukaisu92", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(154) = clsTbCreate.GfnSetFieldInfo("Chakukaisu93", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(155) = clsTbCreate.GfnSetFieldInfo("Chakukaisu94", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(156) = clsTbCreate.GfnSetFieldInfo("Chakukaisu95", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(157) = clsTbCreate.GfnSetFieldInfo("Chakukaisu96", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(158) = clsTbCreate.GfnSetFieldInfo("Chakukaisu97", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(159) = clsTbCreate.GfnSetFieldInfo("Chakukaisu98", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(160) = clsTbCreate.GfnSetFieldInfo("Chakukaisu99", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu100 takes positions 742 + 600 = 1342 to 1347. Each yearly group is 1052
            ' wide, so its partners Chakukaisu268 and Chakukaisu436 sit 1052 and 2104 positions
            ' later, at 2394 and 3446.
            uFieldInfo(161) = clsTbCreate.GfnSetFieldInfo("Chakukaisu100", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(162) = clsTbCreate.GfnSetFieldInfo("Chakukaisu101", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(163) = clsTbCreate.GfnSetFieldInfo("Chakukaisu102", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(164) = clsTbCreate.GfnSetFieldInfo("Chakukaisu103", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(165) = clsTbCreate.GfnSetFieldInfo("Chakukaisu104", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(166) = clsTbCreate.GfnSetFieldInfo("Chakukaisu105", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(167) = clsTbCreate.GfnSetFieldInfo("Chakukaisu106", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(168) = clsTbCreate.GfnSetFieldInfo("Chakukaisu107", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(169) = clsTbCreate.GfnSetFieldInfo("Chakukaisu108", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(170) = clsTbCreate.GfnSetFieldInfo("Chakukaisu109", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 110: index 171, positions 1402 to 1407.
            uFieldInfo(171) = clsTbCreate.GfnSetFieldInfo("Chakukaisu110", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(172) = clsTbCreate.GfnSetFieldInfo("Chakukaisu111", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(173) = clsTbCreate.GfnSetFieldInfo("Chakukaisu112", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(174) = clsTbCreate.GfnSetFieldInfo("Chakukaisu113", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(175) = clsTbCreate.GfnSetFieldInfo("Chakukaisu114", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(176) = clsTbCreate.GfnSetFieldInfo("Chakukaisu115", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(177) = clsTbCreate.GfnSetFieldInfo("Chakukaisu116", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(178) = clsTbCreate.GfnSetFieldInfo("Chakukaisu117", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(179) = clsTbCreate.GfnSetFieldInfo("Chakukaisu118", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(180) = clsTbCreate.GfnSetFieldInfo("Chakukaisu119", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 120: index 181, positions 1462 to 1467.
            uFieldInfo(181) = clsTbCreate.GfnSetFieldInfo("Chakukaisu120", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(182) = clsTbCreate.GfnSetFieldInfo("Chakukaisu121", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(183) = clsTbCreate.GfnSetFieldInfo("Chakukaisu122", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(184) = clsTbCreate.GfnSetFieldInfo("Chakukaisu123", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(185) = clsTbCreate.GfnSetFieldInfo("Chakukaisu124", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(186) = clsTbCreate.GfnSetFieldInfo("Chakukaisu125", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(187) = clsTbCreate.GfnSetFieldInfo("Chakukaisu126", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(188) = clsTbCreate.GfnSetFieldInfo("Chakukaisu127", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(189) = clsTbCreate.GfnSetFieldInfo("Chakukaisu128", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(190) = clsTbCreate.GfnSetFieldInfo("Chakukaisu129", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 130: index 191, positions 1522 to 1527.
            uFieldInfo(191) = clsTbCreate.GfnSetFieldInfo("Chakukaisu130", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(192) = clsTbCreate.GfnSetFieldInfo("Chakukaisu131", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(193) = clsTbCreate.GfnSetFieldInfo("Chakukaisu132", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(194) = clsTbCreate.GfnSetFieldInfo("Chakukaisu133", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(195) = clsTbCreate.GfnSetFieldInfo("Chakukaisu134", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(196) = clsTbCreate.GfnSetFieldInfo("Chakukaisu135", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(197) = clsTbCreate.GfnSetFieldInfo("Chakukaisu136", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(198) = clsTbCreate.GfnSetFieldInfo("Chakukaisu137", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(199) = clsTbCreate.GfnSetFieldInfo("Chakukaisu138", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(200) = clsTbCreate.GfnSetFieldInfo("Chakukaisu139", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 140: index 201, positions 1582 to 1587.
            uFieldInfo(201) = clsTbCreate.GfnSetFieldInfo("Chakukaisu140", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(202) = clsTbCreate.GfnSetFieldInfo("Chakukaisu141", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(203) = clsTbCreate.GfnSetFieldInfo("Chakukaisu142", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(204) = clsTbCreate.GfnSetFieldInfo("Chakukaisu143", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(205) = clsTbCreate.GfnSetFieldInfo("Chakukaisu144", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(206) = clsTbCreate.GfnSetFieldInfo("Chakukaisu145", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(207) = clsTbCreate.GfnSetFieldInfo("Chakukaisu146", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(208) = clsTbCreate.GfnSetFieldInfo("Chakukaisu147", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(209) = clsTbCreate.GfnSetFieldInfo("Chakukaisu148", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(210) = clsTbCreate.GfnSetFieldInfo("Chakukaisu149", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 150: index 211, positions 1642 to 1647.
            uFieldInfo(211) = clsTbCreate.GfnSetFieldInfo("Chakukaisu150", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(212) = clsTbCreate.GfnSetFieldInfo("Chakukaisu151", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(213) = clsTbCreate.GfnSetFieldInfo("Chakukaisu152", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(214) = clsTbCreate.GfnSetFieldInfo("Chakukaisu153", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(215) = clsTbCreate.GfnSetFieldInfo("Chakukaisu154", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(216) = clsTbCreate.GfnSetFieldInfo("Chakukaisu155", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(217) = clsTbCreate.GfnSetFieldInfo("Chakukaisu156", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(218) = clsTbCreate.GfnSetFieldInfo("Chakukaisu157", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(219) = clsTbCreate.GfnSetFieldInfo("Chakukaisu158", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(220) = clsTbCreate.GfnSetFieldInfo("Chakukaisu159", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 160: index 221, positions 1702 to 1707. Its partners are Chakukaisu328 at
            ' 2754 and Chakukaisu496 at 3806.
            uFieldInfo(221) = clsTbCreate.GfnSetFieldInfo("Chakukaisu160", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(222) = clsTbCreate.GfnSetFieldInfo("Chakukaisu161", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(223) = clsTbCreate.GfnSetFieldInfo("Chakukaisu162", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(224) = clsTbCreate.GfnSetFieldInfo("Chakukaisu163", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(225) = clsTbCreate.GfnSetFieldInfo("Chakukaisu164", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(226) = clsTbCreate.GfnSetFieldInfo("Chakukaisu165", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(227) = clsTbCreate.GfnSetFieldInfo("Chakukaisu166", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(228) = clsTbCreate.GfnSetFieldInfo("Chakukaisu167", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 168: index 229, positions 1750 to 1755, the last column of the first yearly
            ' group. 704 + 1052 = 1756, which is where SetYear2 starts at index 230.
            uFieldInfo(229) = clsTbCreate.GfnSetFieldInfo("Chakukaisu168", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The second yearly group starts at index 230. The counters here are numbered 169 to
            ' 336 instead of starting again at 1, because every column name in the table must be
            ' unique.
            uFieldInfo(230) = clsTbCreate.GfnSetFieldInfo("SetYear2", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' SetYear2 takes 1756 to 1759, so this column takes 1760 to 1769. That is 1052 after
            ' HonSyokinHeichi1 at 708.
            uFieldInfo(231) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi2", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 1770 to 1779.
            uFieldInfo(232) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai2", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 1780 to 1789.
            uFieldInfo(233) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi2", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 1790 to 1799, so the second group's counters start at 1800.
            uFieldInfo(234) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai2", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counters 169 to 336 fill indexes 235 to 402. The gap between counter number and
            ' index is now 66, because the second group's SetYear and amount columns come before
            ' them.
            uFieldInfo(235) = clsTbCreate.GfnSetFieldInfo("Chakukaisu169", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu169 at index 235 takes 1800 to 1805, so this column takes 1806 to 1811. In
            ' this group counter n starts at 6 × n + 786. For n = 170 that gives 1020 + 786 =
            ' 1806.
            uFieldInfo(236) = clsTbCreate.GfnSetFieldInfo("Chakukaisu170", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(237) = clsTbCreate.GfnSetFieldInfo("Chakukaisu171", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(238) = clsTbCreate.GfnSetFieldInfo("Chakukaisu172", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(239) = clsTbCreate.GfnSetFieldInfo("Chakukaisu173", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(240) = clsTbCreate.GfnSetFieldInfo("Chakukaisu174", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(241) = clsTbCreate.GfnSetFieldInfo("Chakukaisu175", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(242) = clsTbCreate.GfnSetFieldInfo("Chakukaisu176", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(243) = clsTbCreate.GfnSetFieldInfo("Chakukaisu177", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(244) = clsTbCreate.GfnSetFieldInfo("Chakukaisu178", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(245) = clsTbCreate.GfnSetFieldInfo("Chakukaisu179", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 180: index 246, positions 1866 to 1871.
            uFieldInfo(246) = clsTbCreate.GfnSetFieldInfo("Chakukaisu180", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(247) = clsTbCreate.GfnSetFieldInfo("Chakukaisu181", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(248) = clsTbCreate.GfnSetFieldInfo("Chakukaisu182", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(249) = clsTbCreate.GfnSetFieldInfo("Chakukaisu183", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(250) = clsTbCreate.GfnSetFieldInfo("Chakukaisu184", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(251) = clsTbCreate.GfnSetFieldInfo("Chakukaisu185", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(252) = clsTbCreate.GfnSetFieldInfo("Chakukaisu186", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(253) = clsTbCreate.GfnSetFieldInfo("Chakukaisu187", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(254) = clsTbCreate.GfnSetFieldInfo("Chakukaisu188", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(255) = clsTbCreate.GfnSetFieldInfo("Chakukaisu189", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 190: index 256, positions 1926 to 1931.
            uFieldInfo(256) = clsTbCreate.GfnSetFieldInfo("Chakukaisu190", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(257) = clsTbCreate.GfnSetFieldInfo("Chakukaisu191", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(258) = clsTbCreate.GfnSetFieldInfo("Chakukaisu192", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(259) = clsTbCreate.GfnSetFieldInfo("Chakukaisu193", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(260) = clsTbCreate.GfnSetFieldInfo("Chakukaisu194", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(261) = clsTbCreate.GfnSetFieldInfo("Chakukaisu195", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(262) = clsTbCreate.GfnSetFieldInfo("Chakukaisu196", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(263) = clsTbCreate.GfnSetFieldInfo("Chakukaisu197", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(264) = clsTbCreate.GfnSetFieldInfo("Chakukaisu198", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(265) = clsTbCreate.GfnSetFieldInfo("Chakukaisu199", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 200: index 266, positions 1986 to 1991.
            uFieldInfo(266) = clsTbCreate.GfnSetFieldInfo("Chakukaisu200", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(267) = clsTbCreate.GfnSetFieldInfo("Chakukaisu201", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(268) = clsTbCreate.GfnSetFieldInfo("Chakukaisu202", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(269) = clsTbCreate.GfnSetFieldInfo("Chakukaisu203", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(270) = clsTbCreate.GfnSetFieldInfo("Chakukaisu204", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(271) = clsTbCreate.GfnSetFieldInfo("Chakukaisu205", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(272) = clsTbCreate.GfnSetFieldInfo("Chakukaisu206", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(273) = clsTbCreate.GfnSetFieldInfo("Chakukaisu207", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(274) = clsTbCreate.GfnSetFieldInfo("Chakukaisu208", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(275) = clsTbCreate.GfnSetFieldInfo("Chakukaisu209", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 210: index 276, positions 2046 to 2051.
            uFieldInfo(276) = clsTbCreate.GfnSetFieldInfo("Chakukaisu210", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(277) = clsTbCreate.GfnSetFieldInfo("Chakukaisu211", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(278) = clsTbCreate.GfnSetFieldInfo("Chakukaisu212", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(279) = clsTbCreate.GfnSetFieldInfo("Chakukaisu213", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(280) = clsTbCreate.GfnSetFieldInfo("Chakukaisu214", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(281) = clsTbCreate.GfnSetFieldInfo("Chakukaisu215", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(282) = clsTbCreate.GfnSetFieldInfo("Chakukaisu216", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(283) = clsTbCreate.GfnSetFieldInfo("Chakukaisu217", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(284) = clsTbCreate.GfnSetFieldInfo("Chakukaisu218", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(285) = clsTbCreate.GfnSetFieldInfo("Chakukaisu219", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 220: index 286, positions 2106 to 2111.
            uFieldInfo(286) = clsTbCreate.GfnSetFieldInfo("Chakukaisu220", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(287) = clsTbCreate.GfnSetFieldInfo("Chakukaisu221", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(288) = clsTbCreate.GfnSetFieldInfo("Chakukaisu222", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(289) = clsTbCreate.GfnSetFieldInfo("Chakukaisu223", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(290) = clsTbCreate.GfnSetFieldInfo("Chakukaisu224", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(291) = clsTbCreate.GfnSetFieldInfo("Chakukaisu225", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(292) = clsTbCreate.GfnSetFieldInfo("Chakukaisu226", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(293) = clsTbCreate.GfnSetFieldInfo("Chakukaisu227", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(294) = clsTbCreate.GfnSetFieldInfo("Chakukaisu228", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(295) = clsTbCreate.GfnSetFieldInfo("Chakukaisu229", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 230: index 296, positions 2166 to 2171.
            uFieldInfo(296) = clsTbCreate.GfnSetFieldInfo("Chakukaisu230", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(297) = clsTbCreate.GfnSetFieldInfo("Chakukaisu231", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(298) = clsTbCreate.GfnSetFieldInfo("Chakukaisu232", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(299) = clsTbCreate.GfnSetFieldInfo("Chakukaisu233", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(300) = clsTbCreate.GfnSetFieldInfo("Chakukaisu234", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(301) = clsTbCreate.GfnSetFieldInfo("Chakukaisu235", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(302) = clsTbCreate.GfnSetFieldInfo("Chakukaisu236", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(303) = clsTbCreate.GfnSetFieldInfo("Chakukaisu237", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(304) = clsTbCreate.GfnSetFieldInfo("Chakukaisu238", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(305) = clsTbCreate.GfnSetFieldInfo("Chakukaisu239", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 240: index 306, positions 2226 to 2231.
            uFieldInfo(306) = clsTbCreate.GfnSetFieldInfo("Chakukaisu240", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(307) = clsTbCreate.GfnSetFieldInfo("Chakukaisu241", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(308) = clsTbCreate.GfnSetFieldInfo("Chakukaisu242", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(309) = clsTbCreate.GfnSetFieldInfo("Chakukaisu243", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(310) = clsTbCreate.GfnSetFieldInfo("Chakukaisu244", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(311) = clsTbCreate.GfnSetFieldInfo("Chakukaisu245", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(312) = clsTbCreate.GfnSetFieldInfo("Chakukaisu246", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(313) = clsTbCreate.GfnSetFieldInfo("Chakukaisu247", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(314) = clsTbCreate.GfnSetFieldInfo("Chakukaisu248", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(315) = clsTbCreate.GfnSetFieldInfo("Chakukaisu249", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 250: index 316, positions 2286 to 2291.
            uFieldInfo(316) = clsTbCreate.GfnSetFieldInfo("Chakukaisu250", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(317) = clsTbCreate.GfnSetFieldInfo("Chakukaisu251", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(318) = clsTbCreate.GfnSetFieldInfo("Chakukaisu252", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(319) = clsTbCreate.GfnSetFieldInfo("Chakukaisu253", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(320) = clsTbCreate.GfnSetFieldInfo("Chakukaisu254", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(321) = clsTbCreate.GfnSetFieldInfo("Chakukaisu255", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(322) = clsTbCreate.GfnSetFieldInfo("Chakukaisu256", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(323) = clsTbCreate.GfnSetFieldInfo("Chakukaisu257", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(324) = clsTbCreate.GfnSetFieldInfo("Chakukaisu258", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(325) = clsTbCreate.GfnSetFieldInfo("Chakukaisu259", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 260: index 326, positions 2346 to 2351.
            uFieldInfo(326) = clsTbCreate.GfnSetFieldInfo("Chakukaisu260", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(327) = clsTbCreate.GfnSetFieldInfo("Chakukaisu261", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(328) = clsTbCreate.GfnSetFieldInfo("Chakukaisu262", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(329) = clsTbCreate.GfnSetFieldInfo("Chakukaisu263", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(330) = clsTbCreate.GfnSetFieldInfo("Chakukaisu264", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(331) = clsTbCreate.GfnSetFieldInfo("Chakukaisu265", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(332) = clsTbCreate.GfnSetFieldInfo("Chakukaisu266", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(333) = clsTbCreate.GfnSetFieldInfo("Chakukaisu267", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu268, index 334, positions 2394 to 2399. It is the second-group partner of
            ' Chakukaisu100: 1342 + 1052 = 2394 and 161 + 173 = 334.
            uFieldInfo(334) = clsTbCreate.GfnSetFieldInfo("Chakukaisu268", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(335) = clsTbCreate.GfnSetFieldInfo("Chakukaisu269", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(336) = clsTbCreate.GfnSetFieldInfo("Chakukaisu270", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(337) = clsTbCreate.GfnSetFieldInfo("Chakukaisu271", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(338) = clsTbCreate.GfnSetFieldInfo("Chakukaisu272", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(339) = clsTbCreate.GfnSetFieldInfo("Chakukaisu273", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(340) = clsTbCreate.GfnSetFieldInfo("Chakukaisu274", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(341) = clsTbCreate.GfnSetFieldInfo("Chakukaisu275", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(342) = clsTbCreate.GfnSetFieldInfo("Chakukaisu276", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(343) = clsTbCreate.GfnSetFieldInfo("Chakukaisu277", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(344) = clsTbCreate.GfnSetFieldInfo("Chakukaisu278", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(345) = clsTbCreate.GfnSetFieldInfo("Chakukaisu279", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 280: index 346, positions 2466 to 2471.
            uFieldInfo(346) = clsTbCreate.GfnSetFieldInfo("Chakukaisu280", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(347) = clsTbCreate.GfnSetFieldInfo("Chakukaisu281", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(348) = clsTbCreate.GfnSetFieldInfo("Chakukaisu282", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(349) = clsTbCreate.GfnSetFieldInfo("Chakukaisu283", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(350) = clsTbCreate.GfnSetFieldInfo("Chakukaisu284", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(351) = clsTbCreate.GfnSetFieldInfo("Chakukaisu285", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(352) = clsTbCreate.GfnSetFieldInfo("Chakukaisu286", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(353) = clsTbCreate.GfnSetFieldInfo("Chakukaisu287", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(354) = clsTbCreate.GfnSetFieldInfo("Chakukaisu288", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(355) = clsTbCreate.GfnSetFieldInfo("Chakukaisu289", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 290: index 356, positions 2526 to 2531.
            uFieldInfo(356) = clsTbCreate.GfnSetFieldInfo("Chakukaisu290", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(357) = clsTbCreate.GfnSetFieldInfo("Chakukaisu291", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(358) = clsTbCreate.GfnSetFieldInfo("Chakukaisu292", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(359) = clsTbCreate.GfnSetFieldInfo("Chakukaisu293", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(360) = clsTbCreate.GfnSetFieldInfo("Chakukaisu294", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(361) = clsTbCreate.GfnSetFieldInfo("Chakukaisu295", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(362) = clsTbCreate.GfnSetFieldInfo("Chakukaisu296", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(363) = clsTbCreate.GfnSetFieldInfo("Chakukaisu297", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(364) = clsTbCreate.GfnSetFieldInfo("Chakukaisu298", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(365) = clsTbCreate.GfnSetFieldInfo("Chakukaisu299", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 300: index 366, positions 2586 to 2591.
            uFieldInfo(366) = clsTbCreate.GfnSetFieldInfo("Chakukaisu300", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(367) = clsTbCreate.GfnSetFieldInfo("Chakukaisu301", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(368) = clsTbCreate.GfnSetFieldInfo("Chakukaisu302", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(369) = clsTbCreate.GfnSetFieldInfo("Chakukaisu303", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(370) = clsTbCreate.GfnSetFieldInfo("Chakukaisu304", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(371) = clsTbCreate.GfnSetFieldInfo("Chakukaisu305", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(372) = clsTbCreate.GfnSetFieldInfo("Chakukaisu306", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(373) = clsTbCreate.GfnSetFieldInfo("Chakukaisu307", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(374) = clsTbCreate.GfnSetFieldInfo("Chakukaisu308", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(375) = clsTbCreate.GfnSetFieldInfo("Chakukaisu309", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 310: index 376, positions 2646 to 2651.
            uFieldInfo(376) = clsTbCreate.GfnSetFieldInfo("Chakukaisu310", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(377) = clsTbCreate.GfnSetFieldInfo("Chakukaisu311", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(378) = clsTbCreate.GfnSetFieldInfo("Chakukaisu312", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(379) = clsTbCreate.GfnSetFieldInfo("Chakukaisu313", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(380) = clsTbCreate.GfnSetFieldInfo("Chakukaisu314", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(381) = clsTbCreate.GfnSetFieldInfo("Chakukaisu315", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(382) = clsTbCreate.GfnSetFieldInfo("Chakukaisu316", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(383) = clsTbCreate.GfnSetFieldInfo("Chakukaisu317", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(384) = clsTbCreate.GfnSetFieldInfo("Chakukaisu318", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(385) = clsTbCreate.GfnSetFieldInfo("Chakukaisu319", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 320: index 386, positions 2706 to 2711.
            uFieldInfo(386) = clsTbCreate.GfnSetFieldInfo("Chakukaisu320", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(387) = clsTbCreate.GfnSetFieldInfo("Chakukaisu321", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(388) = clsTbCreate.GfnSetFieldInfo("Chakukaisu322", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(389) = clsTbCreate.GfnSetFieldInfo("Chakukaisu323", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(390) = clsTbCreate.GfnSetFieldInfo("Chakukaisu324", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(391) = clsTbCreate.GfnSetFieldInfo("Chakukaisu325", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(392) = clsTbCreate.GfnSetFieldInfo("Chakukaisu326", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(393) = clsTbCreate.GfnSetFieldInfo("Chakukaisu327", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(394) = clsTbCreate.GfnSetFieldInfo("Chakukaisu328", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(395) = clsTbCreate.GfnSetFieldInfo("Chakukaisu329", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 330: index 396, positions 2766 to 2771.
            uFieldInfo(396) = clsTbCreate.GfnSetFieldInfo("Chakukaisu330", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(397) = clsTbCreate.GfnSetFieldInfo("Chakukaisu331", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(398) = clsTbCreate.GfnSetFieldInfo("Chakukaisu332", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(399) = clsTbCreate.GfnSetFieldInfo("Chakukaisu333", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(400) = clsTbCreate.GfnSetFieldInfo("Chakukaisu334", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(401) = clsTbCreate.GfnSetFieldInfo("Chakukaisu335", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 336: index 402, positions 2802 to 2807, the last column of the second group.
            ' 1756 + 1052 = 2808, which is where SetYear3 starts at index 403.
            uFieldInfo(402) = clsTbCreate.GfnSetFieldInfo("Chakukaisu336", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The third yearly group starts at index 403, and its counters continue at 337. After
            ' this group the running total is 704 + 3 × 1052 = 3860.
            uFieldInfo(403) = clsTbCreate.GfnSetFieldInfo("SetYear3", 4, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' SetYear3 takes 2808 to 2811, so this column takes 2812 to 2821.
            uFieldInfo(404) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi3", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 2822 to 2831.
            uFieldInfo(405) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai3", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 2832 to 2841.
            uFieldInfo(406) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi3", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Positions 2842 to 2851, so counters in this group start at 2852.
            uFieldInfo(407) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai3", 10, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counters 337 to 504 fill indexes 408 to 575. Chakukaisu504 is the last counter.
            uFieldInfo(408) = clsTbCreate.GfnSetFieldInfo("Chakukaisu337", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu337 at index 408 takes 2852 to 2857, so this column takes 2858 to 2863. In
            ' this group the index is the counter number plus 71, and counter n starts at 6 × n +
            ' 830.
            uFieldInfo(409) = clsTbCreate.GfnSetFieldInfo("Chakukaisu338", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(410) = clsTbCreate.GfnSetFieldInfo("Chakukaisu339", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(411) = clsTbCreate.GfnSetFieldInfo("Chakukaisu340", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(412) = clsTbCreate.GfnSetFieldInfo("Chakukaisu341", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(413) = clsTbCreate.GfnSetFieldInfo("Chakukaisu342", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(414) = clsTbCreate.GfnSetFieldInfo("Chakukaisu343", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(415) = clsTbCreate.GfnSetFieldInfo("Chakukaisu344", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(416) = clsTbCreate.GfnSetFieldInfo("Chakukaisu345", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(417) = clsTbCreate.GfnSetFieldInfo("Chakukaisu346", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(418) = clsTbCreate.GfnSetFieldInfo("Chakukaisu347", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 348: index 419, positions 2918 to 2923.
            uFieldInfo(419) = clsTbCreate.GfnSetFieldInfo("Chakukaisu348", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(420) = clsTbCreate.GfnSetFieldInfo("Chakukaisu349", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(421) = clsTbCreate.GfnSetFieldInfo("Chakukaisu350", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(422) = clsTbCreate.GfnSetFieldInfo("Chakukaisu351", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(423) = clsTbCreate.GfnSetFieldInfo("Chakukaisu352", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(424) = clsTbCreate.GfnSetFieldInfo("Chakukaisu353", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(425) = clsTbCreate.GfnSetFieldInfo("Chakukaisu354", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(426) = clsTbCreate.GfnSetFieldInfo("Chakukaisu355", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(427) = clsTbCreate.GfnSetFieldInfo("Chakukaisu356", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(428) = clsTbCreate.GfnSetFieldInfo("Chakukaisu357", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 358: index 429, positions 2978 to 2983.
            uFieldInfo(429) = clsTbCreate.GfnSetFieldInfo("Chakukaisu358", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(430) = clsTbCreate.GfnSetFieldInfo("Chakukaisu359", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(431) = clsTbCreate.GfnSetFieldInfo("Chakukaisu360", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(432) = clsTbCreate.GfnSetFieldInfo("Chakukaisu361", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(433) = clsTbCreate.GfnSetFieldInfo("Chakukaisu362", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(434) = clsTbCreate.GfnSetFieldInfo("Chakukaisu363", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(435) = clsTbCreate.GfnSetFieldInfo("Chakukaisu364", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(436) = clsTbCreate.GfnSetFieldInfo("Chakukaisu365", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(437) = clsTbCreate.GfnSetFieldInfo("Chakukaisu366", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(438) = clsTbCreate.GfnSetFieldInfo("Chakukaisu367", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 368: index 439, positions 3038 to 3043.
            uFieldInfo(439) = clsTbCreate.GfnSetFieldInfo("Chakukaisu368", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(440) = clsTbCreate.GfnSetFieldInfo("Chakukaisu369", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(441) = clsTbCreate.GfnSetFieldInfo("Chakukaisu370", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(442) = clsTbCreate.GfnSetFieldInfo("Chakukaisu371", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(443) = clsTbCreate.GfnSetFieldInfo("Chakukaisu372", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(444) = clsTbCreate.GfnSetFieldInfo("Chakukaisu373", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(445) = clsTbCreate.GfnSetFieldInfo("Chakukaisu374", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(446) = clsTbCreate.GfnSetFieldInfo("Chakukaisu375", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(447) = clsTbCreate.GfnSetFieldInfo("Chakukaisu376", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(448) = clsTbCreate.GfnSetFieldInfo("Chakukaisu377", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 378: index 449, positions 3098 to 3103.
            uFieldInfo(449) = clsTbCreate.GfnSetFieldInfo("Chakukaisu378", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(450) = clsTbCreate.GfnSetFieldInfo("Chakukaisu379", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(451) = clsTbCreate.GfnSetFieldInfo("Chakukaisu380", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(452) = clsTbCreate.GfnSetFieldInfo("Chakukaisu381", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(453) = clsTbCreate.GfnSetFieldInfo("Chakukaisu382", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(454) = clsTbCreate.GfnSetFieldInfo("Chakukaisu383", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(455) = clsTbCreate.GfnSetFieldInfo("Chakukaisu384", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(456) = clsTbCreate.GfnSetFieldInfo("Chakukaisu385", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(457) = clsTbCreate.GfnSetFieldInfo("Chakukaisu386", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(458) = clsTbCreate.GfnSetFieldInfo("Chakukaisu387", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 388: index 459, positions 3158 to 3163.
            uFieldInfo(459) = clsTbCreate.GfnSetFieldInfo("Chakukaisu388", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(460) = clsTbCreate.GfnSetFieldInfo("Chakukaisu389", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(461) = clsTbCreate.GfnSetFieldInfo("Chakukaisu390", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(462) = clsTbCreate.GfnSetFieldInfo("Chakukaisu391", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(463) = clsTbCreate.GfnSetFieldInfo("Chakukaisu392", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(464) = clsTbCreate.GfnSetFieldInfo("Chakukaisu393", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(465) = clsTbCreate.GfnSetFieldInfo("Chakukaisu394", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(466) = clsTbCreate.GfnSetFieldInfo("Chakukaisu395", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(467) = clsTbCreate.GfnSetFieldInfo("Chakukaisu396", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(468) = clsTbCreate.GfnSetFieldInfo("Chakukaisu397", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(469) = clsTbCreate.GfnSetFieldInfo("Chakukaisu398", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(470) = clsTbCreate.GfnSetFieldInfo("Chakukaisu399", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 400: index 471, positions 3230 to 3235.
            uFieldInfo(471) = clsTbCreate.GfnSetFieldInfo("Chakukaisu400", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(472) = clsTbCreate.GfnSetFieldInfo("Chakukaisu401", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(473) = clsTbCreate.GfnSetFieldInfo("Chakukaisu402", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(474) = clsTbCreate.GfnSetFieldInfo("Chakukaisu403", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(475) = clsTbCreate.GfnSetFieldInfo("Chakukaisu404", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(476) = clsTbCreate.GfnSetFieldInfo("Chakukaisu405", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(477) = clsTbCreate.GfnSetFieldInfo("Chakukaisu406", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(478) = clsTbCreate.GfnSetFieldInfo("Chakukaisu407", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(479) = clsTbCreate.GfnSetFieldInfo("Chakukaisu408", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(480) = clsTbCreate.GfnSetFieldInfo("Chakukaisu409", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 410: index 481, positions 3290 to 3295.
            uFieldInfo(481) = clsTbCreate.GfnSetFieldInfo("Chakukaisu410", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(482) = clsTbCreate.GfnSetFieldInfo("Chakukaisu411", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(483) = clsTbCreate.GfnSetFieldInfo("Chakukaisu412", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(484) = clsTbCreate.GfnSetFieldInfo("Chakukaisu413", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(485) = clsTbCreate.GfnSetFieldInfo("Chakukaisu414", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(486) = clsTbCreate.GfnSetFieldInfo("Chakukaisu415", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(487) = clsTbCreate.GfnSetFieldInfo("Chakukaisu416", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(488) = clsTbCreate.GfnSetFieldInfo("Chakukaisu417", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(489) = clsTbCreate.GfnSetFieldInfo("Chakukaisu418", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(490) = clsTbCreate.GfnSetFieldInfo("Chakukaisu419", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 420: index 491, positions 3350 to 3355.
            uFieldInfo(491) = clsTbCreate.GfnSetFieldInfo("Chakukaisu420", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(492) = clsTbCreate.GfnSetFieldInfo("Chakukaisu421", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(493) = clsTbCreate.GfnSetFieldInfo("Chakukaisu422", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(494) = clsTbCreate.GfnSetFieldInfo("Chakukaisu423", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(495) = clsTbCreate.GfnSetFieldInfo("Chakukaisu424", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(496) = clsTbCreate.GfnSetFieldInfo("Chakukaisu425", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(497) = clsTbCreate.GfnSetFieldInfo("Chakukaisu426", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(498) = clsTbCreate.GfnSetFieldInfo("Chakukaisu427", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(499) = clsTbCreate.GfnSetFieldInfo("Chakukaisu428", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(500) = clsTbCreate.GfnSetFieldInfo("Chakukaisu429", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 430: index 501, positions 3410 to 3415.
            uFieldInfo(501) = clsTbCreate.GfnSetFieldInfo("Chakukaisu430", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(502) = clsTbCreate.GfnSetFieldInfo("Chakukaisu431", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(503) = clsTbCreate.GfnSetFieldInfo("Chakukaisu432", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(504) = clsTbCreate.GfnSetFieldInfo("Chakukaisu433", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(505) = clsTbCreate.GfnSetFieldInfo("Chakukaisu434", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(506) = clsTbCreate.GfnSetFieldInfo("Chakukaisu435", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Chakukaisu436, index 507, positions 3446 to 3451. It is the third-group partner of
            ' Chakukaisu100 and Chakukaisu268, and each of those is 173 indexes and 1052 positions
            ' further on than the one before.
            uFieldInfo(507) = clsTbCreate.GfnSetFieldInfo("Chakukaisu436", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(508) = clsTbCreate.GfnSetFieldInfo("Chakukaisu437", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(509) = clsTbCreate.GfnSetFieldInfo("Chakukaisu438", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(510) = clsTbCreate.GfnSetFieldInfo("Chakukaisu439", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(511) = clsTbCreate.GfnSetFieldInfo("Chakukaisu440", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(512) = clsTbCreate.GfnSetFieldInfo("Chakukaisu441", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(513) = clsTbCreate.GfnSetFieldInfo("Chakukaisu442", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(514) = clsTbCreate.GfnSetFieldInfo("Chakukaisu443", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(515) = clsTbCreate.GfnSetFieldInfo("Chakukaisu444", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(516) = clsTbCreate.GfnSetFieldInfo("Chakukaisu445", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(517) = clsTbCreate.GfnSetFieldInfo("Chakukaisu446", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(518) = clsTbCreate.GfnSetFieldInfo("Chakukaisu447", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(519) = clsTbCreate.GfnSetFieldInfo("Chakukaisu448", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(520) = clsTbCreate.GfnSetFieldInfo("Chakukaisu449", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 450: index 521, positions 3530 to 3535.
            uFieldInfo(521) = clsTbCreate.GfnSetFieldInfo("Chakukaisu450", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(522) = clsTbCreate.GfnSetFieldInfo("Chakukaisu451", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(523) = clsTbCreate.GfnSetFieldInfo("Chakukaisu452", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(524) = clsTbCreate.GfnSetFieldInfo("Chakukaisu453", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(525) = clsTbCreate.GfnSetFieldInfo("Chakukaisu454", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(526) = clsTbCreate.GfnSetFieldInfo("Chakukaisu455", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(527) = clsTbCreate.GfnSetFieldInfo("Chakukaisu456", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(528) = clsTbCreate.GfnSetFieldInfo("Chakukaisu457", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(529) = clsTbCreate.GfnSetFieldInfo("Chakukaisu458", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(530) = clsTbCreate.GfnSetFieldInfo("Chakukaisu459", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 460: index 531, positions 3590 to 3595.
            uFieldInfo(531) = clsTbCreate.GfnSetFieldInfo("Chakukaisu460", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(532) = clsTbCreate.GfnSetFieldInfo("Chakukaisu461", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(533) = clsTbCreate.GfnSetFieldInfo("Chakukaisu462", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(534) = clsTbCreate.GfnSetFieldInfo("Chakukaisu463", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(535) = clsTbCreate.GfnSetFieldInfo("Chakukaisu464", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(536) = clsTbCreate.GfnSetFieldInfo("Chakukaisu465", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(537) = clsTbCreate.GfnSetFieldInfo("Chakukaisu466", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(538) = clsTbCreate.GfnSetFieldInfo("Chakukaisu467", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(539) = clsTbCreate.GfnSetFieldInfo("Chakukaisu468", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(540) = clsTbCreate.GfnSetFieldInfo("Chakukaisu469", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 470: index 541, positions 3650 to 3655.
            uFieldInfo(541) = clsTbCreate.GfnSetFieldInfo("Chakukaisu470", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(542) = clsTbCreate.GfnSetFieldInfo("Chakukaisu471", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(543) = clsTbCreate.GfnSetFieldInfo("Chakukaisu472", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(544) = clsTbCreate.GfnSetFieldInfo("Chakukaisu473", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(545) = clsTbCreate.GfnSetFieldInfo("Chakukaisu474", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(546) = clsTbCreate.GfnSetFieldInfo("Chakukaisu475", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(547) = clsTbCreate.GfnSetFieldInfo("Chakukaisu476", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(548) = clsTbCreate.GfnSetFieldInfo("Chakukaisu477", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(549) = clsTbCreate.GfnSetFieldInfo("Chakukaisu478", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(550) = clsTbCreate.GfnSetFieldInfo("Chakukaisu479", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 480: index 551, positions 3710 to 3715.
            uFieldInfo(551) = clsTbCreate.GfnSetFieldInfo("Chakukaisu480", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(552) = clsTbCreate.GfnSetFieldInfo("Chakukaisu481", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(553) = clsTbCreate.GfnSetFieldInfo("Chakukaisu482", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(554) = clsTbCreate.GfnSetFieldInfo("Chakukaisu483", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(555) = clsTbCreate.GfnSetFieldInfo("Chakukaisu484", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(556) = clsTbCreate.GfnSetFieldInfo("Chakukaisu485", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(557) = clsTbCreate.GfnSetFieldInfo("Chakukaisu486", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(558) = clsTbCreate.GfnSetFieldInfo("Chakukaisu487", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(559) = clsTbCreate.GfnSetFieldInfo("Chakukaisu488", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(560) = clsTbCreate.GfnSetFieldInfo("Chakukaisu489", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 490: index 561, positions 3770 to 3775.
            uFieldInfo(561) = clsTbCreate.GfnSetFieldInfo("Chakukaisu490", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(562) = clsTbCreate.GfnSetFieldInfo("Chakukaisu491", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(563) = clsTbCreate.GfnSetFieldInfo("Chakukaisu492", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(564) = clsTbCreate.GfnSetFieldInfo("Chakukaisu493", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(565) = clsTbCreate.GfnSetFieldInfo("Chakukaisu494", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(566) = clsTbCreate.GfnSetFieldInfo("Chakukaisu495", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(567) = clsTbCreate.GfnSetFieldInfo("Chakukaisu496", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(568) = clsTbCreate.GfnSetFieldInfo("Chakukaisu497", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(569) = clsTbCreate.GfnSetFieldInfo("Chakukaisu498", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(570) = clsTbCreate.GfnSetFieldInfo("Chakukaisu499", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 500: index 571, positions 3830 to 3835.
            uFieldInfo(571) = clsTbCreate.GfnSetFieldInfo("Chakukaisu500", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(572) = clsTbCreate.GfnSetFieldInfo("Chakukaisu501", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(573) = clsTbCreate.GfnSetFieldInfo("Chakukaisu502", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            uFieldInfo(574) = clsTbCreate.GfnSetFieldInfo("Chakukaisu503", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Counter 504: index 575, positions 3854 to 3859. The three yearly groups end at 3860,
            ' which leaves only the 2-wide crlf at index 576.
            uFieldInfo(575) = clsTbCreate.GfnSetFieldInfo("Chakukaisu504", 6, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' This 2-wide entry named crlf is stored as a normal column. It brings the total from
            ' 3860 to 3862, which is the length used by the transfer. Removing it would make the
            ' two disagree.
            uFieldInfo(576) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' All 577 slots from 0 to 576 are now set, and their widths add up to 3862. Both
            ' methods here that call this pass the array straight to TableCreate, so the live
            ' table gets exactly this column order.
            Return uFieldInfo
        Catch oExecpt As Exception
            ' Rethrown rather than returned as Nothing, so neither caller has to check for a
            ' missing array before handing it to TableCreate.
            Throw oExecpt
        End Try
    End Function

    ''' <summary>
    ''' DBスキーマアップデート
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnChChokyosiTableUpdate_4X0() As Boolean
        ' Upgrade step one: rename the current table, then create an empty table with the current
        ' layout under the live name. The records are not copied here.
        ' GfnChChokyosiTableTransfer_4X0 must be called afterwards to fill the new table from the
        ' renamed one.
        Dim uFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing


        ' Nothing in this block reverses the gfnTableMove call once it has returned True. If
        ' TableCreate then fails or throws, this call leaves no new live table, and the old rows
        ' exist only under the backup name.
        Try
            'DBテーブル既存テーブルをMove
            If clsJvCommon.gfnTableMove(gstrTNM_JvChChokyosi, gstrTNM_BkupJvChChokyosi) = False Then
                ' TableCreate is not attempted when the move reports failure. The transfer step
                ' should not follow in this case, because it reads from the backup name that this
                ' step fills.
                Return False
            End If

            'フィールド情報取得
            uFieldInfo = MfnGetFields()
            '標準データベース作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvChChokyosi, uFieldInfo) = False Then
                ' This path does not treat ERR_TABLE_EXIST as success, unlike GfnChChokyosiTable.
                ' Any TableCreate failure returns False here, including a table that still exists
                ' under the live name, and by this point the move has already run.
                Return False
            End If

            ' On this path both the move and the create succeeded. The old rows sit under
            ' gstrTNM_BkupJvChChokyosi and an empty table with the MfnGetFields layout sits under
            ' the live name, which are the two tables the transfer step reads and writes.
            Return True
        Catch oExcept As Exception
            ' Exceptions go to the caller. The empty Finally does no cleanup, so a failure between
            ' the move and the create is left for the caller to handle.
            Throw oExcept
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Upgrade step two: copy the rows from the backup name into the live table that
    ''' GfnChChokyosiTableUpdate_4X0 created. It returns False when the copy reports failure, and
    ''' exceptions go to the caller. It depends on both tables already existing, so it only makes
    ''' sense after the update step has returned True.
    ''' </summary>
    Public Shared Function GfnChChokyosiTableTransfer_4X0() As Boolean
        ' A new, empty work record of the JV_CH_CHOKYOSI structure type. It is passed to the
        ' transfer together with the 3862 length, so the structure and MfnGetFields describe the
        ' same record.
        Dim uWorkRcd As New JVLink_Stluct_4X0.JV_CH_CHOKYOSI
        ' Holds the select entries for the transfer. It is sized below to a single entry for the
        ' key column.
        Dim uSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing


        ' Exceptions from building the select entry or from the copy itself go to the caller
        ' rather than being returned as False.
        Try
            ' ReDim with upper bound 0 gives a one-element array, which holds only the key column.
            ReDim uSelectInfo(1 - 1)
            ' The select entry names ChokyosiCode, the only KEY column in MfnGetFields. Changing
            ' the key there means changing it here too.
            uSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("ChokyosiCode", "")    '調教師コード

            ' The same one-entry select array is passed for both the backup table and the live
            ' table, so both sides use ChokyosiCode. 3862 is the sum of all field widths in
            ' MfnGetFields, 215 + 489 + 3156 + 2, and must follow any change there. The backup
            ' name comes before the live name, matching the direction of the copy.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvChChokyosi, uSelectInfo, gstrTNM_JvChChokyosi, uSelectInfo, uWorkRcd, 3862, False, "", True) = False Then
                ' The copy reported failure. Nothing here clears or drops either table, so the
                ' backup stays in place and the live table keeps whatever state the copy left it
                ' in.
                Return False
            End If
            ' The copy reported success. Nothing in this method removes the backup table
            ' afterwards.
            Return True
        Catch oExcept As Exception
            ' Passed up unchanged. The empty Finally does no cleanup for either table.
            Throw oExcept
        Finally
        End Try


    End Function

End Class
