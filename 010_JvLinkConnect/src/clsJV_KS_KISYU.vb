''' <summary>
''' Lays out one wide table as an ordered list of 622 named, sized columns, then uses that list to
''' create the table, to rebuild it empty under the same name, and to feed a shared transfer routine
''' afterwards. Creation and rebuild both take their columns from the private field builder and pass
''' them to the shared gBriraRen object of clsDbCreate, so the two paths cannot drift apart on
''' layout. A rebuild first moves the current table to the name held in the second shared field and
''' then creates the new one. The transfer then hands that backup name as source and the main name
''' as destination to clsJvCommon, with KisyuCode as the only key and a fixed size argument.
''' Failures reported by the database layer come back as False, while exceptions are rethrown to the
''' caller.
''' </summary>
Public Class clsJV_KS_KISYU
    ''' <summary>
    ''' Every method in this class reaches the main table through this shared field. Because it is a
    ''' field rather than a constant, changing it at run time redirects creation, rebuild and
    ''' transfer all at once.
    ''' </summary>
    Public Shared gstrTNM_JvKsKisyu As String = "JV_KS_KISYU"        '騎手マスタテーブル名
    ''' <summary>
    ''' GfnKsKisyuTableUpdate_4X0 uses this name as the destination of the move, and
    ''' GfnKsKisyuTableTransfer_4X0 uses it as the source of the copy. Both must see the same value
    ''' between the two calls, or the transfer reads the wrong table.
    ''' </summary>
    Public Shared gstrTNM_BkupJvKsKisyu As String = "JV4X0_KS_KISYU"   'バックアップテーブル

    '********************************************************************************
    '　機能：騎手マスタテーブル定義
    '★引数：なし
    '********************************************************************************
    Public Shared Function GfnKsKisyuTable() As Boolean
        ' The array is filled by MfnGetFields and passed unchanged to TableCreate, so the created
        ' table has exactly the columns listed there.
        Dim udtFields() As BriraRen.BriraRen.DataFieldInfo = Nothing  'テーブル定義体

        ' The Catch only rethrows, so a failure inside TableCreate itself reaches the caller as an
        ' exception, not as False.
        Try
            'テーブル定義取得
            udtFields = MfnGetFields()

            ' TableCreate returns False both when the table already exists and on a real failure.
            ' The ErrCode check below tells these two cases apart.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvKsKisyu, udtFields) Then
                ' ErrCode is read straight after the failed TableCreate, before any other call on
                ' gBriraRen could change it. Only the already-exists code counts as success. This
                ' makes the method safe to call on every start: an existing table is left exactly
                ' as it is, even if its layout differs from MfnGetFields. Layout changes go
                ' through GfnKsKisyuTableUpdate_4X0 instead.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' An existing table counts as success here, so a second call with the same
                    ' layout has no effect.
                    Return True
                Else
                    ' Any other error code is reported as False rather than raised, so callers
                    ' must check the result. Exceptions still escape through the Catch below.
                    Return False
                End If

            End If

            ' Reached only when TableCreate succeeded on a table that did not exist before.
            Return True

        Catch ex As Exception
            ' Errors that arrive as exceptions are passed to the caller rather than turned into
            ' False. A caller needs to handle both outcomes.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds a new array on every call, so GfnKsKisyuTable and GfnKsKisyuTableUpdate_4X0 always
    ''' create the same layout. Array order is column order. The list has three parts: 20 header
    ''' fields (indices 0 to 19), seven race groups (indices 20 to 101), and three yearly blocks of
    ''' 173 fields each (indices 102 to 620). The crlf field at index 621 closes the list.
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()

        ' The array stays Nothing until the ReDim inside the Try gives it slots. The only Return
        ' comes after the assignment to index 621, and every failure path rethrows. Callers
        ' therefore never receive it as Nothing or partly filled from this method, and TableCreate
        ' in either creating method gets the full 622-slot list or nothing at all.
        Dim udtFields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' A failure at any one assignment jumps straight to the Catch and leaves the later slots
        ' unset. That covers an exception from GfnSetFieldInfo and an index past the bound alike.
        ' Nothing is returned in that case, so neither creating method can build a table from a
        ' list that stops part way through the race groups or yearly blocks.
        Try

            ' The upper bound is the last index, so this makes 622 slots, 0 through 621, and the
            ' last assignment below uses index 621. To add a field, raise this bound by the same
            ' count. If the bound is too small, the extra assignment throws
            ' IndexOutOfRangeException, which is rethrown to the caller. If the bound is too
            ' large, the trailing slots keep their default value and are still passed to
            ' TableCreate with the rest.
            ReDim udtFields(621)

            ' Each call gives a field name, a size and whether the field belongs to the key. The
            ' sizes are what add up to the 4173 used in GfnKsKisyuTableTransfer_4X0.
            udtFields(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' The sizes listed before a field add up to where that field falls in the running
            ' total. For DataKubun that is 2, from RecordSpec alone. Reading the list this way
            ' gives a check after any edit: the running total after crlf has to equal the literal
            ' passed by GfnKsKisyuTableTransfer_4X0.
            udtFields(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Each index is one below the field's place in the list. MakeDate is the third field,
            ' so it sits at index 2, and the running total before it is 3 (2 + 1). The same rule
            ' puts the 622nd field, crlf, at index 621, which is why 621 is the ReDim bound.
            udtFields(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' This is the only field defined with KEY_EXIST, so the table's key is this one
            ' 5-sized code. Every other column, including the dates and names, plays no part in
            ' identifying a row or in matching rows during the transfer.
            udtFields(3) = clsTbCreate.GfnSetFieldInfo("KisyuCode", 5, BriraRen.BriraRen.PRIMARY_KEY.KEY_EXIST)
            ' Like every column except KisyuCode, this one is KEY_NOTHING. Switching it to
            ' KEY_EXIST would give created tables a two-column key, while udtKeyFlds in the
            ' transfer still names KisyuCode alone. The two methods would then describe different
            ' keys. The running total before this field is 16 (2 + 1 + 8 + 5).
            udtFields(4) = clsTbCreate.GfnSetFieldInfo("DelKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' The four header fields with Date in their names sit at indices 2, 5, 6 and 7. All
            ' are size 8, so together they add 32 to the header's 264. The running total before
            ' IssueDate is 17 (2 + 1 + 8 + 5 + 1).
            udtFields(5) = clsTbCreate.GfnSetFieldInfo("IssueDate", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Index 6, with a running total of 25 before it. Reordering header fields leaves both
            ' the 264 header total and the 4173 size unchanged. It does change the column order
            ' handed to TableCreate, so tables created before and after such an edit list the same
            ' columns in different orders.
            udtFields(6) = clsTbCreate.GfnSetFieldInfo("DelDate", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Closes the run of three size-8 fields at indices 5 to 7. The running total is 33
            ' before it and 41 after it, and 41 is where KisyuName begins.
            udtFields(7) = clsTbCreate.GfnSetFieldInfo("BirthDate", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Size 34, with a running total of 41 before it. This field and the next slot share
            ' that size, so the pair takes 68 of the header's 264. Shrinking either one lowers the
            ' record total by the same amount, and the literal in the transfer needs the matching
            ' edit.
            udtFields(8) = clsTbCreate.GfnSetFieldInfo("KisyuName", 34, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' This column is created like any other even though it carries no named meaning here.
            ' Its size of 34 counts toward the 4173 total, so dropping it shifts that total.
            udtFields(9) = clsTbCreate.GfnSetFieldInfo("reserved", 34, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' The running total before it is 109 (41 + 34 + 34). Field names are plain strings, so
            ' the compiler cannot catch a typo or a duplicate here. Every name in the list differs
            ' from the others, and a copied line left unrenamed would hand TableCreate two columns
            ' with one name.
            udtFields(10) = clsTbCreate.GfnSetFieldInfo("KisyuNameKana", 30, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Size 8, starting after a running total of 139. It and ChokyosiRyakusyo at index 19
            ' are the two header names ending in Ryakusyo, and both have size 8.
            udtFields(11) = clsTbCreate.GfnSetFieldInfo("KisyuRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' At 80 this is the largest size in the whole list, ahead of the three Hondai fields
            ' at 60. It takes the running total from 147 to 227, so this one field is close to a
            ' third of the header's 264.
            udtFields(12) = clsTbCreate.GfnSetFieldInfo("KisyuNameEng", 80, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Indices 13 to 16 are four size-1 fields in a row, taking the running total from 227
            ' to 231. Their order among themselves matters only for column order, and each adds
            ' exactly 1 to the 4173.
            udtFields(13) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 228 before it. Adding another size-1 flag in this run would push every
            ' later index up by one and the record total up by one, so both the ReDim bound and
            ' the transfer literal would change.
            udtFields(14) = clsTbCreate.GfnSetFieldInfo("SikakuCD", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(15) = clsTbCreate.GfnSetFieldInfo("MinaraiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(16) = clsTbCreate.GfnSetFieldInfo("TozaiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Size 20, taking the running total from 231 to 251. The two fields after it add 13 (5
            ' + 8) and bring the header to its 264.
            udtFields(17) = clsTbCreate.GfnSetFieldInfo("Syotai", 20, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 251 to 256. It has the same size as KisyuCode at index 3, so the two
            ' are easy to confuse when editing. Only the field at index 3 carries KEY_EXIST, and
            ' only that name appears in the transfer's key array.
            udtFields(18) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode", 5, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last header field, at index 19, taking the running total from 256 to 264. The race
            ' groups begin at index 20. A header field inserted here would shift every later index
            ' by one, and the ReDim bound would then have to become 622 for crlf to stay in range.
            udtFields(19) = clsTbCreate.GfnSetFieldInfo("ChokyosiRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Hondai and the three Ryakusyo fields appear only in groups 5 to 7. Groups 3 and 4
            ' also lack KakuteiJyuni and IJyoCD, which groups 1 and 2 have. The groups differ in
            ' shape on purpose: 11, 11, 9, 9, 14, 14 and 14 fields, with sizes of 67, 67, 64, 64,
            ' 163, 163 and 163. Copying one group's lines to another changes both the field count
            ' and the 4173 total.
            udtFields(20) = clsTbCreate.GfnSetFieldInfo("Year1", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Every race group opens with the same six fields in the same order, with sizes 4, 4,
            ' 2, 2, 2 and 2, or 16 in all. In group 1 they take the running total from 264 to 280.
            ' The digit at the end of every name in a group is that group's number, so all group 1
            ' names end in 1.
            udtFields(21) = clsTbCreate.GfnSetFieldInfo("MonthDay1", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 272 before it. The JyoCD, Kaiji, Nichiji and RaceNum fields are size 2
            ' in all seven groups, so the opening six always add 16 whatever else a group holds.
            udtFields(22) = clsTbCreate.GfnSetFieldInfo("JyoCD1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(23) = clsTbCreate.GfnSetFieldInfo("Kaiji1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(24) = clsTbCreate.GfnSetFieldInfo("Nichiji1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(25) = clsTbCreate.GfnSetFieldInfo("RaceNum1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(26) = clsTbCreate.GfnSetFieldInfo("SyussoTosu1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' KettoNum (10) and Bamei (36) appear in every group. In groups 1 and 2 they come just
            ' before KakuteiJyuni and IJyoCD, and in groups 3 to 7 they are the group's last two
            ' fields. The running total before KettoNum1 is 282.
            udtFields(27) = clsTbCreate.GfnSetFieldInfo("KettoNum1", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 292 to 328. At 36 this is the largest field in groups 1 to 4, more
            ' than half of group 1's 67.
            udtFields(28) = clsTbCreate.GfnSetFieldInfo("Bamei1", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' This field and IJyoCD1 add 3 (2 + 1). That is the whole difference between the 67 of
            ' groups 1 and 2 and the 64 of groups 3 and 4.
            udtFields(29) = clsTbCreate.GfnSetFieldInfo("KakuteiJyuni1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last field of group 1, at index 30, ending its running total at 331. Group 2 starts
            ' at index 31, which is 20 + 11.
            udtFields(30) = clsTbCreate.GfnSetFieldInfo("IJyoCD1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 2 repeats group 1 field for field with suffix 2. Its indices are group 1's
            ' plus 11, so KettoNum2 is at 27 + 11 = 38, and its running total runs from 331 to
            ' 398.
            udtFields(31) = clsTbCreate.GfnSetFieldInfo("Year2", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 335 before it. Because group 2 mirrors group 1 exactly, changing a
            ' size in one group without the other would make the two groups different shapes and
            ' move the 4173 by the difference.
            udtFields(32) = clsTbCreate.GfnSetFieldInfo("MonthDay2", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(33) = clsTbCreate.GfnSetFieldInfo("JyoCD2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(34) = clsTbCreate.GfnSetFieldInfo("Kaiji2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(35) = clsTbCreate.GfnSetFieldInfo("Nichiji2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(36) = clsTbCreate.GfnSetFieldInfo("RaceNum2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(37) = clsTbCreate.GfnSetFieldInfo("SyussoTosu2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(38) = clsTbCreate.GfnSetFieldInfo("KettoNum2", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(39) = clsTbCreate.GfnSetFieldInfo("Bamei2", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 395 before it. KakuteiJyuni and IJyoCD exist only with suffixes 1 and
            ' 2 in the whole list, so no later group has a column by either name.
            udtFields(40) = clsTbCreate.GfnSetFieldInfo("KakuteiJyuni2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Ends group 2 at index 41 and running total 398. From here the groups drop those last
            ' two fields, so indices no longer step by 11: group 3 spans 42 to 50 and group 4
            ' spans 51 to 59, nine fields each.
            udtFields(41) = clsTbCreate.GfnSetFieldInfo("IJyoCD2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 3 runs from a running total of 398 to 462, 64 in all. Its fields match group
            ' 1's first nine one for one, so Bamei3 sits at index 50, where group 1's pattern
            ' would put it (42 + 8).
            udtFields(42) = clsTbCreate.GfnSetFieldInfo("Year3", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 402 before it. Groups 3 and 4 are the smallest groups in the list, at
            ' nine fields each.
            udtFields(43) = clsTbCreate.GfnSetFieldInfo("MonthDay3", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(44) = clsTbCreate.GfnSetFieldInfo("JyoCD3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(45) = clsTbCreate.GfnSetFieldInfo("Kaiji3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(46) = clsTbCreate.GfnSetFieldInfo("Nichiji3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(47) = clsTbCreate.GfnSetFieldInfo("RaceNum3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(48) = clsTbCreate.GfnSetFieldInfo("SyussoTosu3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(49) = clsTbCreate.GfnSetFieldInfo("KettoNum3", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last field of group 3, taking the running total from 426 to 462. The next slot,
            ' index 51, opens group 4.
            udtFields(50) = clsTbCreate.GfnSetFieldInfo("Bamei3", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 4 repeats group 3's nine fields with suffix 4. Its indices are group 3's plus
            ' 9, and its running total runs from 462 to 526.
            udtFields(51) = clsTbCreate.GfnSetFieldInfo("Year4", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 466 before it. A tenth field added to group 4 alone would make it
            ' differ from group 3 and move every index from 60 onward.
            udtFields(52) = clsTbCreate.GfnSetFieldInfo("MonthDay4", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(53) = clsTbCreate.GfnSetFieldInfo("JyoCD4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(54) = clsTbCreate.GfnSetFieldInfo("Kaiji4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 474 before it. Four group-4 fields follow this one, and group 5 begins
            ' at index 60.
            udtFields(55) = clsTbCreate.GfnSetFieldInfo("Nichiji4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' First of three yearly blocks with the same shape. Each block has SetYear (4), four
            ' prize fields (10 each) and 168 Chakukaisu fields (6 each). That makes 173 fields and
            ' 1052 in size per block.
            udtFields(56) = clsTbCreate.GfnSetFieldInfo("RaceNum4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' SyussoTosu, size 2, is in every group, but its place moves. In groups 1 to 4 it
            ' follows RaceNum directly, and in groups 5 to 7 it comes after GradeCD. Here the
            ' running total before it is 478.
            udtFields(57) = clsTbCreate.GfnSetFieldInfo("SyussoTosu4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(58) = clsTbCreate.GfnSetFieldInfo("KettoNum4", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Ends group 4 at a running total of 526. The four smaller groups take 262 in all (67
            ' + 67 + 64 + 64), and index 60 is the first of the three larger groups.
            udtFields(59) = clsTbCreate.GfnSetFieldInfo("Bamei4", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 5 keeps the six opening fields of the other groups, with a running total from
            ' 526 to 542. It then inserts five fields before SyussoTosu5 that the earlier groups
            ' do not have.
            udtFields(60) = clsTbCreate.GfnSetFieldInfo("Year5", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 530 before it. Groups 5 to 7 each hold 14 fields, so from here indices
            ' step by 14 between matching fields of neighbouring groups.
            udtFields(61) = clsTbCreate.GfnSetFieldInfo("MonthDay5", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(62) = clsTbCreate.GfnSetFieldInfo("JyoCD5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(63) = clsTbCreate.GfnSetFieldInfo("Kaiji5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(64) = clsTbCreate.GfnSetFieldInfo("Nichiji5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(65) = clsTbCreate.GfnSetFieldInfo("RaceNum5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Size 60, taking the running total from 542 to 602. This field plus the three
            ' Ryakusyo fields and GradeCD5 after it add 99 (60 + 20 + 12 + 6 + 1), and 64 + 99
            ' gives group 5's 163.
            udtFields(66) = clsTbCreate.GfnSetFieldInfo("Hondai5", 60, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' The three Ryakusyo names in a group end in that group's number. Group 5 has 105, 65
            ' and 35, and group 6 has 106, 66 and 36. The running total before this field is 602.
            udtFields(67) = clsTbCreate.GfnSetFieldInfo("Ryakusyo105", 20, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 622 before it. Across groups 5 to 7 the Ryakusyo sizes always run 20,
            ' 12, 6, for 38 per group.
            udtFields(68) = clsTbCreate.GfnSetFieldInfo("Ryakusyo65", 12, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Takes the running total from 634 to 640. It is the last of group 5's three Ryakusyo
            ' fields, and GradeCD5 follows directly.
            udtFields(69) = clsTbCreate.GfnSetFieldInfo("Ryakusyo35", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Size 1, at a running total of 640. There are three GradeCD fields, and all of them
            ' are in groups 5 to 7.
            udtFields(70) = clsTbCreate.GfnSetFieldInfo("GradeCD5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(71) = clsTbCreate.GfnSetFieldInfo("SyussoTosu5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(72) = clsTbCreate.GfnSetFieldInfo("KettoNum5", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last of group 5's fourteen fields, taking the running total from 653 to 689, which
            ' is 526 + 163.
            udtFields(73) = clsTbCreate.GfnSetFieldInfo("Bamei5", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 6 repeats group 5 with suffix 6. Its indices are group 5's plus 14, and its
            ' running total runs from 689 to 852.
            udtFields(74) = clsTbCreate.GfnSetFieldInfo("Year6", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 693 before it. Matching fields in groups 5, 6 and 7 are always 163
            ' apart in the running total and 14 apart in index.
            udtFields(75) = clsTbCreate.GfnSetFieldInfo("MonthDay6", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(76) = clsTbCreate.GfnSetFieldInfo("JyoCD6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(77) = clsTbCreate.GfnSetFieldInfo("Kaiji6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(78) = clsTbCreate.GfnSetFieldInfo("Nichiji6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(79) = clsTbCreate.GfnSetFieldInfo("RaceNum6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Index 80 is Hondai5's 66 plus 14. The running total runs from 705 to 765.
            udtFields(80) = clsTbCreate.GfnSetFieldInfo("Hondai6", 60, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(81) = clsTbCreate.GfnSetFieldInfo("Ryakusyo106", 20, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(82) = clsTbCreate.GfnSetFieldInfo("Ryakusyo66", 12, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(83) = clsTbCreate.GfnSetFieldInfo("Ryakusyo36", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(84) = clsTbCreate.GfnSetFieldInfo("GradeCD6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(85) = clsTbCreate.GfnSetFieldInfo("SyussoTosu6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(86) = clsTbCreate.GfnSetFieldInfo("KettoNum6", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Ends group 6 at a running total of 852. Six groups are now defined, and 163 remains
            ' for group 7.
            udtFields(87) = clsTbCreate.GfnSetFieldInfo("Bamei6", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Group 7 spans indices 88 to 101 and a running total from 852 to 1015. It is the last
            ' race group, and the yearly blocks follow with no separating field.
            udtFields(88) = clsTbCreate.GfnSetFieldInfo("Year7", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(89) = clsTbCreate.GfnSetFieldInfo("MonthDay7", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(90) = clsTbCreate.GfnSetFieldInfo("JyoCD7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(91) = clsTbCreate.GfnSetFieldInfo("Kaiji7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(92) = clsTbCreate.GfnSetFieldInfo("Nichiji7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(93) = clsTbCreate.GfnSetFieldInfo("RaceNum7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 868 to 928. The three Hondai fields together contribute 180 of the
            ' 4173.
            udtFields(94) = clsTbCreate.GfnSetFieldInfo("Hondai7", 60, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 928 before it. Index 95 is Ryakusyo105's 67 plus 2 × 14.
            udtFields(95) = clsTbCreate.GfnSetFieldInfo("Ryakusyo107", 20, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(96) = clsTbCreate.GfnSetFieldInfo("Ryakusyo67", 12, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(97) = clsTbCreate.GfnSetFieldInfo("Ryakusyo37", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(98) = clsTbCreate.GfnSetFieldInfo("GradeCD7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(99) = clsTbCreate.GfnSetFieldInfo("SyussoTosu7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(100) = clsTbCreate.GfnSetFieldInfo("KettoNum7", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Closes the race groups at index 101, so the header and seven groups use 102 slots, 0
            ' to 101. The running total here is 1015, which is 264 + 262 + 489.
            udtFields(101) = clsTbCreate.GfnSetFieldInfo("Bamei7", 36, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Opens yearly block 1 at a running total of 1015, nearly a quarter of the 4173. The
            ' three blocks together take 3156, about three quarters of the whole.
            udtFields(102) = clsTbCreate.GfnSetFieldInfo("SetYear1", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' The four size-10 fields run in the same order in every block: HonSyokinHeichi,
            ' HonSyokinSyogai, FukaSyokinHeichi, FukaSyokinSyogai. In block 1 they take the
            ' running total from 1019 to 1059.
            udtFields(103) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi1", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Running total 1029 before it. Only these four fields and SetYear carry the block
            ' number as a suffix, while the Chakukaisu fields carry one number running across all
            ' blocks.
            udtFields(104) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai1", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(105) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi1", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last field of block 1 that is not a Chakukaisu, at index 106. That number is the
            ' offset for finding a Chakukaisu field in this block: Chakukaisu n sits at index 106
            ' + n. So Chakukaisu1 is at 107 and Chakukaisu168 at 274.
            udtFields(106) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai1", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Every Chakukaisu field is size 6. The running total before Chakukaisu n in block 1
            ' is therefore 1059 + 6 × (n − 1), which is 1059 for Chakukaisu1.
            udtFields(107) = clsTbCreate.GfnSetFieldInfo("Chakukaisu1", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(108) = clsTbCreate.GfnSetFieldInfo("Chakukaisu2", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(109) = clsTbCreate.GfnSetFieldInfo("Chakukaisu3", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(110) = clsTbCreate.GfnSetFieldInfo("Chakukaisu4", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(111) = clsTbCreate.GfnSetFieldInfo("Chakukaisu5", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(112) = clsTbCreate.GfnSetFieldInfo("Chakukaisu6", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(113) = clsTbCreate.GfnSetFieldInfo("Chakukaisu7", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(114) = clsTbCreate.GfnSetFieldInfo("Chakukaisu8", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(115) = clsTbCreate.GfnSetFieldInfo("Chakukaisu9", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(116) = clsTbCreate.GfnSetFieldInfo("Chakukaisu10", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(117) = clsTbCreate.GfnSetFieldInfo("Chakukaisu11", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(118) = clsTbCreate.GfnSetFieldInfo("Chakukaisu12", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(119) = clsTbCreate.GfnSetFieldInfo("Chakukaisu13", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(120) = clsTbCreate.GfnSetFieldInfo("Chakukaisu14", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(121) = clsTbCreate.GfnSetFieldInfo("Chakukaisu15", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(122) = clsTbCreate.GfnSetFieldInfo("Chakukaisu16", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(123) = clsTbCreate.GfnSetFieldInfo("Chakukaisu17", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(124) = clsTbCreate.GfnSetFieldInfo("Chakukaisu18", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(125) = clsTbCreate.GfnSetFieldInfo("Chakukaisu19", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(126) = clsTbCreate.GfnSetFieldInfo("Chakukaisu20", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(127) = clsTbCreate.GfnSetFieldInfo("Chakukaisu21", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(128) = clsTbCreate.GfnSetFieldInfo("Chakukaisu22", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(129) = clsTbCreate.GfnSetFieldInfo("Chakukaisu23", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(130) = clsTbCreate.GfnSetFieldInfo("Chakukaisu24", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(131) = clsTbCreate.GfnSetFieldInfo("Chakukaisu25", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(132) = clsTbCreate.GfnSetFieldInfo("Chakukaisu26", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(133) = clsTbCreate.GfnSetFieldInfo("Chakukaisu27", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(134) = clsTbCreate.GfnSetFieldInfo("Chakukaisu28", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(135) = clsTbCreate.GfnSetFieldInfo("Chakukaisu29", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(136) = clsTbCreate.GfnSetFieldInfo("Chakukaisu30", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(137) = clsTbCreate.GfnSetFieldInfo("Chakukaisu31", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(138) = clsTbCreate.GfnSetFieldInfo("Chakukaisu32", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(139) = clsTbCreate.GfnSetFieldInfo("Chakukaisu33", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(140) = clsTbCreate.GfnSetFieldInfo("Chakukaisu34", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(141) = clsTbCreate.GfnSetFieldInfo("Chakukaisu35", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(142) = clsTbCreate.GfnSetFieldInfo("Chakukaisu36", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(143) = clsTbCreate.GfnSetFieldInfo("Chakukaisu37", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(144) = clsTbCreate.GfnSetFieldInfo("Chakukaisu38", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(145) = clsTbCreate.GfnSetFieldInfo("Chakukaisu39", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(146) = clsTbCreate.GfnSetFieldInfo("Chakukaisu40", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(147) = clsTbCreate.GfnSetFieldInfo("Chakukaisu41", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(148) = clsTbCreate.GfnSetFieldInfo("Chakukaisu42", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(149) = clsTbCreate.GfnSetFieldInfo("Chakukaisu43", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(150) = clsTbCreate.GfnSetFieldInfo("Chakukaisu44", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(151) = clsTbCreate.GfnSetFieldInfo("Chakukaisu45", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(152) = clsTbCreate.GfnSetFieldInfo("Chakukaisu46", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Index check: 106 + 47 = 153. Running total before it: 1059 + 6 × 46 = 1335.
            udtFields(153) = clsTbCreate.GfnSetFieldInfo("Chakukaisu47", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(154) = clsTbCreate.GfnSetFieldInfo("Chakukaisu48", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(155) = clsTbCreate.GfnSetFieldInfo("Chakukaisu49", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(156) = clsTbCreate.GfnSetFieldInfo("Chakukaisu50", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(157) = clsTbCreate.GfnSetFieldInfo("Chakukaisu51", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(158) = clsTbCreate.GfnSetFieldInfo("Chakukaisu52", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(159) = clsTbCreate.GfnSetFieldInfo("Chakukaisu53", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(160) = clsTbCreate.GfnSetFieldInfo("Chakukaisu54", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(161) = clsTbCreate.GfnSetFieldInfo("Chakukaisu55", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(162) = clsTbCreate.GfnSetFieldInfo("Chakukaisu56", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(163) = clsTbCreate.GfnSetFieldInfo("Chakukaisu57", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(164) = clsTbCreate.GfnSetFieldInfo("Chakukaisu58", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(165) = clsTbCreate.GfnSetFieldInfo("Chakukaisu59", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(166) = clsTbCreate.GfnSetFieldInfo("Chakukaisu60", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(167) = clsTbCreate.GfnSetFieldInfo("Chakukaisu61", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(168) = clsTbCreate.GfnSetFieldInfo("Chakukaisu62", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(169) = clsTbCreate.GfnSetFieldInfo("Chakukaisu63", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(170) = clsTbCreate.GfnSetFieldInfo("Chakukaisu64", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(171) = clsTbCreate.GfnSetFieldInfo("Chakukaisu65", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(172) = clsTbCreate.GfnSetFieldInfo("Chakukaisu66", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(173) = clsTbCreate.GfnSetFieldInfo("Chakukaisu67", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(174) = clsTbCreate.GfnSetFieldInfo("Chakukaisu68", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(175) = clsTbCreate.GfnSetFieldInfo("Chakukaisu69", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(176) = clsTbCreate.GfnSetFieldInfo("Chakukaisu70", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(177) = clsTbCreate.GfnSetFieldInfo("Chakukaisu71", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 106 + 72 = 178, and the running total before it is 1059 + 6 × 71 = 1485. Inserting a
            ' field anywhere before this point shifts this index too, so the 106 + n rule holds
            ' only while the header and race groups keep their 102 slots.
            udtFields(178) = clsTbCreate.GfnSetFieldInfo("Chakukaisu72", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(179) = clsTbCreate.GfnSetFieldInfo("Chakukaisu73", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(180) = clsTbCreate.GfnSetFieldInfo("Chakukaisu74", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(181) = clsTbCreate.GfnSetFieldInfo("Chakukaisu75", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(182) = clsTbCreate.GfnSetFieldInfo("Chakukaisu76", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(183) = clsTbCreate.GfnSetFieldInfo("Chakukaisu77", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(184) = clsTbCreate.GfnSetFieldInfo("Chakukaisu78", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(185) = clsTbCreate.GfnSetFieldInfo("Chakukaisu79", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(186) = clsTbCreate.GfnSetFieldInfo("Chakukaisu80", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(187) = clsTbCreate.GfnSetFieldInfo("Chakukaisu81", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(188) = clsTbCreate.GfnSetFieldInfo("Chakukaisu82", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(189) = clsTbCreate.GfnSetFieldInfo("Chakukaisu83", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(190) = clsTbCreate.GfnSetFieldInfo("Chakukaisu84", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(191) = clsTbCreate.GfnSetFieldInfo("Chakukaisu85", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(192) = clsTbCreate.GfnSetFieldInfo("Chakukaisu86", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(193) = clsTbCreate.GfnSetFieldInfo("Chakukaisu87", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(194) = clsTbCreate.GfnSetFieldInfo("Chakukaisu88", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(195) = clsTbCreate.GfnSetFieldInfo("Chakukaisu89", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(196) = clsTbCreate.GfnSetFieldInfo("Chakukaisu90", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(197) = clsTbCreate.GfnSetFieldInfo("Chakukaisu91", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(198) = clsTbCreate.GfnSetFieldInfo("Chakukaisu92", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(199) = clsTbCreate.GfnSetFieldInfo("Chakukaisu93", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(200) = clsTbCreate.GfnSetFieldInfo("Chakukaisu94", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(201) = clsTbCreate.GfnSetFieldInfo("Chakukaisu95", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(202) = clsTbCreate.GfnSetFieldInfo("Chakukaisu96", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 106 + 97 = 203, and the running total before it is 1059 + 6 × 96 = 1635. Each
            ' Chakukaisu field added to or removed from this run moves the 4173 by 6 and the ReDim
            ' bound by 1.
            udtFields(203) = clsTbCreate.GfnSetFieldInfo("Chakukaisu97", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(204) = clsTbCreate.GfnSetFieldInfo("Chakukaisu98", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(205) = clsTbCreate.GfnSetFieldInfo("Chakukaisu99", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(206) = clsTbCreate.GfnSetFieldInfo("Chakukaisu100", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(207) = clsTbCreate.GfnSetFieldInfo("Chakukaisu101", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(208) = clsTbCreate.GfnSetFieldInfo("Chakukaisu102", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(209) = clsTbCreate.GfnSetFieldInfo("Chakukaisu103", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(210) = clsTbCreate.GfnSetFieldInfo("Chakukaisu104", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(211) = clsTbCreate.GfnSetFieldInfo("Chakukaisu105", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(212) = clsTbCreate.GfnSetFieldInfo("Chakukaisu106", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(213) = clsTbCreate.GfnSetFieldInfo("Chakukaisu107", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(214) = clsTbCreate.GfnSetFieldInfo("Chakukaisu108", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(215) = clsTbCreate.GfnSetFieldInfo("Chakukaisu109", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(216) = clsTbCreate.GfnSetFieldInfo("Chakukaisu110", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(217) = clsTbCreate.GfnSetFieldInfo("Chakukaisu111", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(218) = clsTbCreate.GfnSetFieldInfo("Chakukaisu112", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(219) = clsTbCreate.GfnSetFieldInfo("Chakukaisu113", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(220) = clsTbCreate.GfnSetFieldInfo("Chakukaisu114", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(221) = clsTbCreate.GfnSetFieldInfo("Chakukaisu115", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(222) = clsTbCreate.GfnSetFieldInfo("Chakukaisu116", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(223) = clsTbCreate.GfnSetFieldInfo("Chakukaisu117", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(224) = clsTbCreate.GfnSetFieldInfo("Chakukaisu118", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(225) = clsTbCreate.GfnSetFieldInfo("Chakukaisu119", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(226) = clsTbCreate.GfnSetFieldInfo("Chakukaisu120", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(227) = clsTbCreate.GfnSetFieldInfo("Chakukaisu121", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Index 228, with a running total of 1785 before it. The 168 fields are written out
            ' one per line rather than produced by a loop, so a skipped or repeated number here
            ' would not stop the build. Checking each index against 106 + n catches that.
            udtFields(228) = clsTbCreate.GfnSetFieldInfo("Chakukaisu122", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Chakukaisu numbering carries on from 168 instead of restarting. Each block's 168
            ' fields therefore have names that do not repeat across the three blocks: 1 to 168,
            ' 169 to 336 and 337 to 504.
            udtFields(229) = clsTbCreate.GfnSetFieldInfo("Chakukaisu123", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 106 + 124 = 230 still holds. Forty-four fields remain in block 1, so its last
            ' Chakukaisu lands at 274.
            udtFields(230) = clsTbCreate.GfnSetFieldInfo("Chakukaisu124", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(231) = clsTbCreate.GfnSetFieldInfo("Chakukaisu125", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(232) = clsTbCreate.GfnSetFieldInfo("Chakukaisu126", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(233) = clsTbCreate.GfnSetFieldInfo("Chakukaisu127", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(234) = clsTbCreate.GfnSetFieldInfo("Chakukaisu128", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(235) = clsTbCreate.GfnSetFieldInfo("Chakukaisu129", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(236) = clsTbCreate.GfnSetFieldInfo("Chakukaisu130", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(237) = clsTbCreate.GfnSetFieldInfo("Chakukaisu131", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(238) = clsTbCreate.GfnSetFieldInfo("Chakukaisu132", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(239) = clsTbCreate.GfnSetFieldInfo("Chakukaisu133", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(240) = clsTbCreate.GfnSetFieldInfo("Chakukaisu134", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(241) = clsTbCreate.GfnSetFieldInfo("Chakukaisu135", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(242) = clsTbCreate.GfnSetFieldInfo("Chakukaisu136", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(243) = clsTbCreate.GfnSetFieldInfo("Chakukaisu137", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(244) = clsTbCreate.GfnSetFieldInfo("Chakukaisu138", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(245) = clsTbCreate.GfnSetFieldInfo("Chakukaisu139", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(246) = clsTbCreate.GfnSetFieldInfo("Chakukaisu140", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(247) = clsTbCreate.GfnSetFieldInfo("Chakukaisu141", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(248) = clsTbCreate.GfnSetFieldInfo("Chakukaisu142", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(249) = clsTbCreate.GfnSetFieldInfo("Chakukaisu143", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 106 + 144 = 250, with a running total of 1917 before it.
            udtFields(250) = clsTbCreate.GfnSetFieldInfo("Chakukaisu144", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(251) = clsTbCreate.GfnSetFieldInfo("Chakukaisu145", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(252) = clsTbCreate.GfnSetFieldInfo("Chakukaisu146", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(253) = clsTbCreate.GfnSetFieldInfo("Chakukaisu147", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(254) = clsTbCreate.GfnSetFieldInfo("Chakukaisu148", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(255) = clsTbCreate.GfnSetFieldInfo("Chakukaisu149", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(256) = clsTbCreate.GfnSetFieldInfo("Chakukaisu150", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(257) = clsTbCreate.GfnSetFieldInfo("Chakukaisu151", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(258) = clsTbCreate.GfnSetFieldInfo("Chakukaisu152", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(259) = clsTbCreate.GfnSetFieldInfo("Chakukaisu153", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(260) = clsTbCreate.GfnSetFieldInfo("Chakukaisu154", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(261) = clsTbCreate.GfnSetFieldInfo("Chakukaisu155", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(262) = clsTbCreate.GfnSetFieldInfo("Chakukaisu156", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(263) = clsTbCreate.GfnSetFieldInfo("Chakukaisu157", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(264) = clsTbCreate.GfnSetFieldInfo("Chakukaisu158", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(265) = clsTbCreate.GfnSetFieldInfo("Chakukaisu159", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(266) = clsTbCreate.GfnSetFieldInfo("Chakukaisu160", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(267) = clsTbCreate.GfnSetFieldInfo("Chakukaisu161", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(268) = clsTbCreate.GfnSetFieldInfo("Chakukaisu162", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(269) = clsTbCreate.GfnSetFieldInfo("Chakukaisu163", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(270) = clsTbCreate.GfnSetFieldInfo("Chakukaisu164", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(271) = clsTbCreate.GfnSetFieldInfo("Chakukaisu165", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(272) = clsTbCreate.GfnSetFieldInfo("Chakukaisu166", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(273) = clsTbCreate.GfnSetFieldInfo("Chakukaisu167", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Last field of block 1: index 106 + 168 = 274, with a running total from 2061 to
            ' 2067, which is 1015 + 1052. SetYear2 takes the next index.
            udtFields(274) = clsTbCreate.GfnSetFieldInfo("Chakukaisu168", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Second yearly block. It mirrors SetYear1 and the four prize fields, with the suffix
            ' 2. It starts at index 275, which is 102 + 173.
            udtFields(275) = clsTbCreate.GfnSetFieldInfo("SetYear2", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Block 2's four size-10 fields sit at indices 276 to 279 and a running total from
            ' 2071 to 2111. Each is exactly 173 slots and 1052 of size past its block 1
            ' counterpart.
            udtFields(276) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi2", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(277) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai2", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(278) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi2", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(279) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai2", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' In block 2 the index rule becomes 111 + n, so 111 + 169 = 280. The offset is five
            ' more than block 1's 106, because each block adds 173 indices but only 168 Chakukaisu
            ' numbers. The running total before Chakukaisu n here is 2111 + 6 × (n − 169).
            udtFields(280) = clsTbCreate.GfnSetFieldInfo("Chakukaisu169", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(281) = clsTbCreate.GfnSetFieldInfo("Chakukaisu170", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(282) = clsTbCreate.GfnSetFieldInfo("Chakukaisu171", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(283) = clsTbCreate.GfnSetFieldInfo("Chakukaisu172", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(284) = clsTbCreate.GfnSetFieldInfo("Chakukaisu173", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(285) = clsTbCreate.GfnSetFieldInfo("Chakukaisu174", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(286) = clsTbCreate.GfnSetFieldInfo("Chakukaisu175", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(287) = clsTbCreate.GfnSetFieldInfo("Chakukaisu176", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(288) = clsTbCreate.GfnSetFieldInfo("Chakukaisu177", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(289) = clsTbCreate.GfnSetFieldInfo("Chakukaisu178", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(290) = clsTbCreate.GfnSetFieldInfo("Chakukaisu179", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(291) = clsTbCreate.GfnSetFieldInfo("Chakukaisu180", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(292) = clsTbCreate.GfnSetFieldInfo("Chakukaisu181", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(293) = clsTbCreate.GfnSetFieldInfo("Chakukaisu182", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(294) = clsTbCreate.GfnSetFieldInfo("Chakukaisu183", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(295) = clsTbCreate.GfnSetFieldInfo("Chakukaisu184", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(296) = clsTbCreate.GfnSetFieldInfo("Chakukaisu185", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(297) = clsTbCreate.GfnSetFieldInfo("Chakukaisu186", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 111 + 187 = 298, with a running total before it of 2111 + 6 × 18 = 2219.
            udtFields(298) = clsTbCreate.GfnSetFieldInfo("Chakukaisu187", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(299) = clsTbCreate.GfnSetFieldInfo("Chakukaisu188", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(300) = clsTbCreate.GfnSetFieldInfo("Chakukaisu189", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(301) = clsTbCreate.GfnSetFieldInfo("Chakukaisu190", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(302) = clsTbCreate.GfnSetFieldInfo("Chakukaisu191", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(303) = clsTbCreate.GfnSetFieldInfo("Chakukaisu192", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(304) = clsTbCreate.GfnSetFieldInfo("Chakukaisu193", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(305) = clsTbCreate.GfnSetFieldInfo("Chakukaisu194", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(306) = clsTbCreate.GfnSetFieldInfo("Chakukaisu195", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(307) = clsTbCreate.GfnSetFieldInfo("Chakukaisu196", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(308) = clsTbCreate.GfnSetFieldInfo("Chakukaisu197", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(309) = clsTbCreate.GfnSetFieldInfo("Chakukaisu198", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(310) = clsTbCreate.GfnSetFieldInfo("Chakukaisu199", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(311) = clsTbCreate.GfnSetFieldInfo("Chakukaisu200", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(312) = clsTbCreate.GfnSetFieldInfo("Chakukaisu201", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(313) = clsTbCreate.GfnSetFieldInfo("Chakukaisu202", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(314) = clsTbCreate.GfnSetFieldInfo("Chakukaisu203", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(315) = clsTbCreate.GfnSetFieldInfo("Chakukaisu204", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(316) = clsTbCreate.GfnSetFieldInfo("Chakukaisu205", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(317) = clsTbCreate.GfnSetFieldInfo("Chakukaisu206", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(318) = clsTbCreate.GfnSetFieldInfo("Chakukaisu207", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(319) = clsTbCreate.GfnSetFieldInfo("Chakukaisu208", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(320) = clsTbCreate.GfnSetFieldInfo("Chakukaisu209", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(321) = clsTbCreate.GfnSetFieldInfo("Chakukaisu210", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(322) = clsTbCreate.GfnSetFieldInfo("Chakukaisu211", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(323) = clsTbCreate.GfnSetFieldInfo("Chakukaisu212", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(324) = clsTbCreate.GfnSetFieldInfo("Chakukaisu213", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(325) = clsTbCreate.GfnSetFieldInfo("Chakukaisu214", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(326) = clsTbCreate.GfnSetFieldInfo("Chakukaisu215", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(327) = clsTbCreate.GfnSetFieldInfo("Chakukaisu216", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(328) = clsTbCreate.GfnSetFieldInfo("Chakukaisu217", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(329) = clsTbCreate.GfnSetFieldInfo("Chakukaisu218", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(330) = clsTbCreate.GfnSetFieldInfo("Chakukaisu219", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(331) = clsTbCreate.GfnSetFieldInfo("Chakukaisu220", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(332) = clsTbCreate.GfnSetFieldInfo("Chakukaisu221", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(333) = clsTbCreate.GfnSetFieldInfo("Chakukaisu222", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(334) = clsTbCreate.GfnSetFieldInfo("Chakukaisu223", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(335) = clsTbCreate.GfnSetFieldInfo("Chakukaisu224", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(336) = clsTbCreate.GfnSetFieldInfo("Chakukaisu225", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(337) = clsTbCreate.GfnSetFieldInfo("Chakukaisu226", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(338) = clsTbCreate.GfnSetFieldInfo("Chakukaisu227", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(339) = clsTbCreate.GfnSetFieldInfo("Chakukaisu228", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(340) = clsTbCreate.GfnSetFieldInfo("Chakukaisu229", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(341) = clsTbCreate.GfnSetFieldInfo("Chakukaisu230", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(342) = clsTbCreate.GfnSetFieldInfo("Chakukaisu231", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(343) = clsTbCreate.GfnSetFieldInfo("Chakukaisu232", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(344) = clsTbCreate.GfnSetFieldInfo("Chakukaisu233", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(345) = clsTbCreate.GfnSetFieldInfo("Chakukaisu234", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(346) = clsTbCreate.GfnSetFieldInfo("Chakukaisu235", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(347) = clsTbCreate.GfnSetFieldInfo("Chakukaisu236", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 111 + 237 = 348, with a running total before it of 2111 + 6 × 68 = 2519.
            udtFields(348) = clsTbCreate.GfnSetFieldInfo("Chakukaisu237", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(349) = clsTbCreate.GfnSetFieldInfo("Chakukaisu238", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(350) = clsTbCreate.GfnSetFieldInfo("Chakukaisu239", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(351) = clsTbCreate.GfnSetFieldInfo("Chakukaisu240", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(352) = clsTbCreate.GfnSetFieldInfo("Chakukaisu241", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(353) = clsTbCreate.GfnSetFieldInfo("Chakukaisu242", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(354) = clsTbCreate.GfnSetFieldInfo("Chakukaisu243", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(355) = clsTbCreate.GfnSetFieldInfo("Chakukaisu244", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(356) = clsTbCreate.GfnSetFieldInfo("Chakukaisu245", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(357) = clsTbCreate.GfnSetFieldInfo("Chakukaisu246", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(358) = clsTbCreate.GfnSetFieldInfo("Chakukaisu247", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(359) = clsTbCreate.GfnSetFieldInfo("Chakukaisu248", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(360) = clsTbCreate.GfnSetFieldInfo("Chakukaisu249", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(361) = clsTbCreate.GfnSetFieldInfo("Chakukaisu250", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(362) = clsTbCreate.GfnSetFieldInfo("Chakukaisu251", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(363) = clsTbCreate.GfnSetFieldInfo("Chakukaisu252", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(364) = clsTbCreate.GfnSetFieldInfo("Chakukaisu253", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(365) = clsTbCreate.GfnSetFieldInfo("Chakukaisu254", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(366) = clsTbCreate.GfnSetFieldInfo("Chakukaisu255", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(367) = clsTbCreate.GfnSetFieldInfo("Chakukaisu256", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(368) = clsTbCreate.GfnSetFieldInfo("Chakukaisu257", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(369) = clsTbCreate.GfnSetFieldInfo("Chakukaisu258", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(370) = clsTbCreate.GfnSetFieldInfo("Chakukaisu259", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(371) = clsTbCreate.GfnSetFieldInfo("Chakukaisu260", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(372) = clsTbCreate.GfnSetFieldInfo("Chakukaisu261", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(373) = clsTbCreate.GfnSetFieldInfo("Chakukaisu262", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(374) = clsTbCreate.GfnSetFieldInfo("Chakukaisu263", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(375) = clsTbCreate.GfnSetFieldInfo("Chakukaisu264", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(376) = clsTbCreate.GfnSetFieldInfo("Chakukaisu265", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(377) = clsTbCreate.GfnSetFieldInfo("Chakukaisu266", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(378) = clsTbCreate.GfnSetFieldInfo("Chakukaisu267", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(379) = clsTbCreate.GfnSetFieldInfo("Chakukaisu268", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(380) = clsTbCreate.GfnSetFieldInfo("Chakukaisu269", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(381) = clsTbCreate.GfnSetFieldInfo("Chakukaisu270", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(382) = clsTbCreate.GfnSetFieldInfo("Chakukaisu271", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(383) = clsTbCreate.GfnSetFieldInfo("Chakukaisu272", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(384) = clsTbCreate.GfnSetFieldInfo("Chakukaisu273", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(385) = clsTbCreate.GfnSetFieldInfo("Chakukaisu274", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(386) = clsTbCreate.GfnSetFieldInfo("Chakukaisu275", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(387) = clsTbCreate.GfnSetFieldInfo("Chakukaisu276", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(388) = clsTbCreate.GfnSetFieldInfo("Chakukaisu277", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(389) = clsTbCreate.GfnSetFieldInfo("Chakukaisu278", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(390) = clsTbCreate.GfnSetFieldInfo("Chakukaisu279", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(391) = clsTbCreate.GfnSetFieldInfo("Chakukaisu280", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(392) = clsTbCreate.GfnSetFieldInfo("Chakukaisu281", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(393) = clsTbCreate.GfnSetFieldInfo("Chakukaisu282", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(394) = clsTbCreate.GfnSetFieldInfo("Chakukaisu283", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(395) = clsTbCreate.GfnSetFieldInfo("Chakukaisu284", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(396) = clsTbCreate.GfnSetFieldInfo("Chakukaisu285", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(397) = clsTbCreate.GfnSetFieldInfo("Chakukaisu286", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 111 + 287 = 398, with a running total of 2819 before it. The later fields of block 2
            ' keep the same step of one index and 6 of size per field.
            udtFields(398) = clsTbCreate.GfnSetFieldInfo("Chakukaisu287", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(399) = clsTbCreate.GfnSetFieldInfo("Chakukaisu288", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(400) = clsTbCreate.GfnSetFieldInfo("Chakukaisu289", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(401) = clsTbCreate.GfnSetFieldInfo("Chakukaisu290", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(402) = clsTbCreate.GfnSetFieldInfo("Chakukaisu291", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(403) = clsTbCreate.GfnSetFieldInfo("Chakukaisu292", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(404) = clsTbCreate.GfnSetFieldInfo("Chakukaisu293", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(405) = clsTbCreate.GfnSetFieldInfo("Chakukaisu294", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(406) = clsTbCreate.GfnSetFieldInfo("Chakukaisu295", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(407) = clsTbCreate.GfnSetFieldInfo("Chakukaisu296", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(408) = clsTbCreate.GfnSetFieldInfo("Chakukaisu297", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(409) = clsTbCreate.GfnSetFieldInfo("Chakukaisu298", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(410) = clsTbCreate.GfnSetFieldInfo("Chakukaisu299", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(411) = clsTbCreate.GfnSetFieldInfo("Chakukaisu300", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(412) = clsTbCreate.GfnSetFieldInfo("Chakukaisu301", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(413) = clsTbCreate.GfnSetFieldInfo("Chakukaisu302", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(414) = clsTbCreate.GfnSetFieldInfo("Chakukaisu303", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(415) = clsTbCreate.GfnSetFieldInfo("Chakukaisu304", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(416) = clsTbCreate.GfnSetFieldInfo("Chakukaisu305", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(417) = clsTbCreate.GfnSetFieldInfo("Chakukaisu306", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(418) = clsTbCreate.GfnSetFieldInfo("Chakukaisu307", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(419) = clsTbCreate.GfnSetFieldInfo("Chakukaisu308", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(420) = clsTbCreate.GfnSetFieldInfo("Chakukaisu309", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(421) = clsTbCreate.GfnSetFieldInfo("Chakukaisu310", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(422) = clsTbCreate.GfnSetFieldInfo("Chakukaisu311", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 111 + 312 = 423, with a running total of 2969 before it. Because block 2 mirrors
            ' block 1 in shape, a size change to Chakukaisu fields in one block alone would break
            ' the 1052-per-block pattern and shift the 4173.
            udtFields(423) = clsTbCreate.GfnSetFieldInfo("Chakukaisu312", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(424) = clsTbCreate.GfnSetFieldInfo("Chakukaisu313", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(425) = clsTbCreate.GfnSetFieldInfo("Chakukaisu314", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(426) = clsTbCreate.GfnSetFieldInfo("Chakukaisu315", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(427) = clsTbCreate.GfnSetFieldInfo("Chakukaisu316", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(428) = clsTbCreate.GfnSetFieldInfo("Chakukaisu317", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(429) = clsTbCreate.GfnSetFieldInfo("Chakukaisu318", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(430) = clsTbCreate.GfnSetFieldInfo("Chakukaisu319", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(431) = clsTbCreate.GfnSetFieldInfo("Chakukaisu320", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(432) = clsTbCreate.GfnSetFieldInfo("Chakukaisu321", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(433) = clsTbCreate.GfnSetFieldInfo("Chakukaisu322", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(434) = clsTbCreate.GfnSetFieldInfo("Chakukaisu323", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(435) = clsTbCreate.GfnSetFieldInfo("Chakukaisu324", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(436) = clsTbCreate.GfnSetFieldInfo("Chakukaisu325", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(437) = clsTbCreate.GfnSetFieldInfo("Chakukaisu326", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(438) = clsTbCreate.GfnSetFieldInfo("Chakukaisu327", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(439) = clsTbCreate.GfnSetFieldInfo("Chakukaisu328", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(440) = clsTbCreate.GfnSetFieldInfo("Chakukaisu329", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(441) = clsTbCreate.GfnSetFieldInfo("Chakukaisu330", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(442) = clsTbCreate.GfnSetFieldInfo("Chakukaisu331", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(443) = clsTbCreate.GfnSetFieldInfo("Chakukaisu332", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(444) = clsTbCreate.GfnSetFieldInfo("Chakukaisu333", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(445) = clsTbCreate.GfnSetFieldInfo("Chakukaisu334", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(446) = clsTbCreate.GfnSetFieldInfo("Chakukaisu335", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' End of block 2: 111 + 336 = 447, with a running total from 3113 to 3119, which is
            ' 2067 + 1052.
            udtFields(447) = clsTbCreate.GfnSetFieldInfo("Chakukaisu336", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Third yearly block, starting at index 448, which is 275 + 173. Its Chakukaisu fields
            ' run from 337 to 504 and end at index 620, one before crlf.
            udtFields(448) = clsTbCreate.GfnSetFieldInfo("SetYear3", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Block 3's four size-10 fields take indices 449 to 452 and a running total from 3123
            ' to 3163.
            udtFields(449) = clsTbCreate.GfnSetFieldInfo("HonSyokinHeichi3", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(450) = clsTbCreate.GfnSetFieldInfo("HonSyokinSyogai3", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(451) = clsTbCreate.GfnSetFieldInfo("FukaSyokinHeichi3", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Index 452 is the last slot before Chakukaisu numbering resumes. In this block the
            ' rule is index = 116 + n, again five more than the block before.
            udtFields(452) = clsTbCreate.GfnSetFieldInfo("FukaSyokinSyogai3", 10, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Numbering continues from the second block's last field, Chakukaisu336.
            udtFields(453) = clsTbCreate.GfnSetFieldInfo("Chakukaisu337", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 338 = 454. The running total before Chakukaisu n in block 3 is 3163 + 6 × (n −
            ' 337), which gives 3169 here.
            udtFields(454) = clsTbCreate.GfnSetFieldInfo("Chakukaisu338", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(455) = clsTbCreate.GfnSetFieldInfo("Chakukaisu339", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(456) = clsTbCreate.GfnSetFieldInfo("Chakukaisu340", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(457) = clsTbCreate.GfnSetFieldInfo("Chakukaisu341", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(458) = clsTbCreate.GfnSetFieldInfo("Chakukaisu342", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(459) = clsTbCreate.GfnSetFieldInfo("Chakukaisu343", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(460) = clsTbCreate.GfnSetFieldInfo("Chakukaisu344", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(461) = clsTbCreate.GfnSetFieldInfo("Chakukaisu345", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(462) = clsTbCreate.GfnSetFieldInfo("Chakukaisu346", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(463) = clsTbCreate.GfnSetFieldInfo("Chakukaisu347", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(464) = clsTbCreate.GfnSetFieldInfo("Chakukaisu348", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(465) = clsTbCreate.GfnSetFieldInfo("Chakukaisu349", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(466) = clsTbCreate.GfnSetFieldInfo("Chakukaisu350", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(467) = clsTbCreate.GfnSetFieldInfo("Chakukaisu351", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(468) = clsTbCreate.GfnSetFieldInfo("Chakukaisu352", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(469) = clsTbCreate.GfnSetFieldInfo("Chakukaisu353", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 354 = 470, with a running total of 3265 before it.
            udtFields(470) = clsTbCreate.GfnSetFieldInfo("Chakukaisu354", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(471) = clsTbCreate.GfnSetFieldInfo("Chakukaisu355", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(472) = clsTbCreate.GfnSetFieldInfo("Chakukaisu356", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(473) = clsTbCreate.GfnSetFieldInfo("Chakukaisu357", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(474) = clsTbCreate.GfnSetFieldInfo("Chakukaisu358", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(475) = clsTbCreate.GfnSetFieldInfo("Chakukaisu359", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(476) = clsTbCreate.GfnSetFieldInfo("Chakukaisu360", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(477) = clsTbCreate.GfnSetFieldInfo("Chakukaisu361", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(478) = clsTbCreate.GfnSetFieldInfo("Chakukaisu362", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(479) = clsTbCreate.GfnSetFieldInfo("Chakukaisu363", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(480) = clsTbCreate.GfnSetFieldInfo("Chakukaisu364", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(481) = clsTbCreate.GfnSetFieldInfo("Chakukaisu365", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(482) = clsTbCreate.GfnSetFieldInfo("Chakukaisu366", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(483) = clsTbCreate.GfnSetFieldInfo("Chakukaisu367", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(484) = clsTbCreate.GfnSetFieldInfo("Chakukaisu368", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(485) = clsTbCreate.GfnSetFieldInfo("Chakukaisu369", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(486) = clsTbCreate.GfnSetFieldInfo("Chakukaisu370", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(487) = clsTbCreate.GfnSetFieldInfo("Chakukaisu371", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(488) = clsTbCreate.GfnSetFieldInfo("Chakukaisu372", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(489) = clsTbCreate.GfnSetFieldInfo("Chakukaisu373", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(490) = clsTbCreate.GfnSetFieldInfo("Chakukaisu374", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(491) = clsTbCreate.GfnSetFieldInfo("Chakukaisu375", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(492) = clsTbCreate.GfnSetFieldInfo("Chakukaisu376", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(493) = clsTbCreate.GfnSetFieldInfo("Chakukaisu377", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(494) = clsTbCreate.GfnSetFieldInfo("Chakukaisu378", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 379 = 495, with a running total before it of 3163 + 6 × 42 = 3415.
            udtFields(495) = clsTbCreate.GfnSetFieldInfo("Chakukaisu379", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(496) = clsTbCreate.GfnSetFieldInfo("Chakukaisu380", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(497) = clsTbCreate.GfnSetFieldInfo("Chakukaisu381", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(498) = clsTbCreate.GfnSetFieldInfo("Chakukaisu382", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(499) = clsTbCreate.GfnSetFieldInfo("Chakukaisu383", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(500) = clsTbCreate.GfnSetFieldInfo("Chakukaisu384", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(501) = clsTbCreate.GfnSetFieldInfo("Chakukaisu385", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(502) = clsTbCreate.GfnSetFieldInfo("Chakukaisu386", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(503) = clsTbCreate.GfnSetFieldInfo("Chakukaisu387", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(504) = clsTbCreate.GfnSetFieldInfo("Chakukaisu388", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(505) = clsTbCreate.GfnSetFieldInfo("Chakukaisu389", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(506) = clsTbCreate.GfnSetFieldInfo("Chakukaisu390", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(507) = clsTbCreate.GfnSetFieldInfo("Chakukaisu391", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(508) = clsTbCreate.GfnSetFieldInfo("Chakukaisu392", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(509) = clsTbCreate.GfnSetFieldInfo("Chakukaisu393", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(510) = clsTbCreate.GfnSetFieldInfo("Chakukaisu394", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(511) = clsTbCreate.GfnSetFieldInfo("Chakukaisu395", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(512) = clsTbCreate.GfnSetFieldInfo("Chakukaisu396", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(513) = clsTbCreate.GfnSetFieldInfo("Chakukaisu397", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(514) = clsTbCreate.GfnSetFieldInfo("Chakukaisu398", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(515) = clsTbCreate.GfnSetFieldInfo("Chakukaisu399", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(516) = clsTbCreate.GfnSetFieldInfo("Chakukaisu400", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(517) = clsTbCreate.GfnSetFieldInfo("Chakukaisu401", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(518) = clsTbCreate.GfnSetFieldInfo("Chakukaisu402", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(519) = clsTbCreate.GfnSetFieldInfo("Chakukaisu403", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 404 = 520, with a running total of 3565 before it.
            udtFields(520) = clsTbCreate.GfnSetFieldInfo("Chakukaisu404", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(521) = clsTbCreate.GfnSetFieldInfo("Chakukaisu405", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(522) = clsTbCreate.GfnSetFieldInfo("Chakukaisu406", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(523) = clsTbCreate.GfnSetFieldInfo("Chakukaisu407", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(524) = clsTbCreate.GfnSetFieldInfo("Chakukaisu408", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(525) = clsTbCreate.GfnSetFieldInfo("Chakukaisu409", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(526) = clsTbCreate.GfnSetFieldInfo("Chakukaisu410", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(527) = clsTbCreate.GfnSetFieldInfo("Chakukaisu411", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(528) = clsTbCreate.GfnSetFieldInfo("Chakukaisu412", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(529) = clsTbCreate.GfnSetFieldInfo("Chakukaisu413", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(530) = clsTbCreate.GfnSetFieldInfo("Chakukaisu414", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(531) = clsTbCreate.GfnSetFieldInfo("Chakukaisu415", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(532) = clsTbCreate.GfnSetFieldInfo("Chakukaisu416", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(533) = clsTbCreate.GfnSetFieldInfo("Chakukaisu417", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(534) = clsTbCreate.GfnSetFieldInfo("Chakukaisu418", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(535) = clsTbCreate.GfnSetFieldInfo("Chakukaisu419", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(536) = clsTbCreate.GfnSetFieldInfo("Chakukaisu420", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(537) = clsTbCreate.GfnSetFieldInfo("Chakukaisu421", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(538) = clsTbCreate.GfnSetFieldInfo("Chakukaisu422", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(539) = clsTbCreate.GfnSetFieldInfo("Chakukaisu423", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(540) = clsTbCreate.GfnSetFieldInfo("Chakukaisu424", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(541) = clsTbCreate.GfnSetFieldInfo("Chakukaisu425", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(542) = clsTbCreate.GfnSetFieldInfo("Chakukaisu426", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(543) = clsTbCreate.GfnSetFieldInfo("Chakukaisu427", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(544) = clsTbCreate.GfnSetFieldInfo("Chakukaisu428", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 429 = 545, with a running total of 3715 before it.
            udtFields(545) = clsTbCreate.GfnSetFieldInfo("Chakukaisu429", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(546) = clsTbCreate.GfnSetFieldInfo("Chakukaisu430", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(547) = clsTbCreate.GfnSetFieldInfo("Chakukaisu431", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(548) = clsTbCreate.GfnSetFieldInfo("Chakukaisu432", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(549) = clsTbCreate.GfnSetFieldInfo("Chakukaisu433", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(550) = clsTbCreate.GfnSetFieldInfo("Chakukaisu434", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(551) = clsTbCreate.GfnSetFieldInfo("Chakukaisu435", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(552) = clsTbCreate.GfnSetFieldInfo("Chakukaisu436", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(553) = clsTbCreate.GfnSetFieldInfo("Chakukaisu437", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(554) = clsTbCreate.GfnSetFieldInfo("Chakukaisu438", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(555) = clsTbCreate.GfnSetFieldInfo("Chakukaisu439", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(556) = clsTbCreate.GfnSetFieldInfo("Chakukaisu440", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(557) = clsTbCreate.GfnSetFieldInfo("Chakukaisu441", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(558) = clsTbCreate.GfnSetFieldInfo("Chakukaisu442", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(559) = clsTbCreate.GfnSetFieldInfo("Chakukaisu443", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(560) = clsTbCreate.GfnSetFieldInfo("Chakukaisu444", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(561) = clsTbCreate.GfnSetFieldInfo("Chakukaisu445", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(562) = clsTbCreate.GfnSetFieldInfo("Chakukaisu446", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(563) = clsTbCreate.GfnSetFieldInfo("Chakukaisu447", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(564) = clsTbCreate.GfnSetFieldInfo("Chakukaisu448", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(565) = clsTbCreate.GfnSetFieldInfo("Chakukaisu449", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(566) = clsTbCreate.GfnSetFieldInfo("Chakukaisu450", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(567) = clsTbCreate.GfnSetFieldInfo("Chakukaisu451", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(568) = clsTbCreate.GfnSetFieldInfo("Chakukaisu452", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(569) = clsTbCreate.GfnSetFieldInfo("Chakukaisu453", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 454 = 570, with a running total of 3865 before it.
            udtFields(570) = clsTbCreate.GfnSetFieldInfo("Chakukaisu454", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(571) = clsTbCreate.GfnSetFieldInfo("Chakukaisu455", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(572) = clsTbCreate.GfnSetFieldInfo("Chakukaisu456", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(573) = clsTbCreate.GfnSetFieldInfo("Chakukaisu457", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(574) = clsTbCreate.GfnSetFieldInfo("Chakukaisu458", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(575) = clsTbCreate.GfnSetFieldInfo("Chakukaisu459", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(576) = clsTbCreate.GfnSetFieldInfo("Chakukaisu460", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(577) = clsTbCreate.GfnSetFieldInfo("Chakukaisu461", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(578) = clsTbCreate.GfnSetFieldInfo("Chakukaisu462", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(579) = clsTbCreate.GfnSetFieldInfo("Chakukaisu463", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(580) = clsTbCreate.GfnSetFieldInfo("Chakukaisu464", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(581) = clsTbCreate.GfnSetFieldInfo("Chakukaisu465", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(582) = clsTbCreate.GfnSetFieldInfo("Chakukaisu466", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(583) = clsTbCreate.GfnSetFieldInfo("Chakukaisu467", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(584) = clsTbCreate.GfnSetFieldInfo("Chakukaisu468", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(585) = clsTbCreate.GfnSetFieldInfo("Chakukaisu469", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(586) = clsTbCreate.GfnSetFieldInfo("Chakukaisu470", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(587) = clsTbCreate.GfnSetFieldInfo("Chakukaisu471", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(588) = clsTbCreate.GfnSetFieldInfo("Chakukaisu472", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(589) = clsTbCreate.GfnSetFieldInfo("Chakukaisu473", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(590) = clsTbCreate.GfnSetFieldInfo("Chakukaisu474", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(591) = clsTbCreate.GfnSetFieldInfo("Chakukaisu475", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(592) = clsTbCreate.GfnSetFieldInfo("Chakukaisu476", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(593) = clsTbCreate.GfnSetFieldInfo("Chakukaisu477", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(594) = clsTbCreate.GfnSetFieldInfo("Chakukaisu478", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 479 = 595, with a running total of 4015 before it. Twenty-five Chakukaisu
            ' fields, 150 of size, follow it in the block.
            udtFields(595) = clsTbCreate.GfnSetFieldInfo("Chakukaisu479", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(596) = clsTbCreate.GfnSetFieldInfo("Chakukaisu480", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(597) = clsTbCreate.GfnSetFieldInfo("Chakukaisu481", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(598) = clsTbCreate.GfnSetFieldInfo("Chakukaisu482", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(599) = clsTbCreate.GfnSetFieldInfo("Chakukaisu483", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(600) = clsTbCreate.GfnSetFieldInfo("Chakukaisu484", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(601) = clsTbCreate.GfnSetFieldInfo("Chakukaisu485", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(602) = clsTbCreate.GfnSetFieldInfo("Chakukaisu486", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(603) = clsTbCreate.GfnSetFieldInfo("Chakukaisu487", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(604) = clsTbCreate.GfnSetFieldInfo("Chakukaisu488", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(605) = clsTbCreate.GfnSetFieldInfo("Chakukaisu489", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(606) = clsTbCreate.GfnSetFieldInfo("Chakukaisu490", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(607) = clsTbCreate.GfnSetFieldInfo("Chakukaisu491", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(608) = clsTbCreate.GfnSetFieldInfo("Chakukaisu492", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(609) = clsTbCreate.GfnSetFieldInfo("Chakukaisu493", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' 116 + 494 = 610, with a running total of 4105 before it. Ten Chakukaisu fields
            ' remain after this one.
            udtFields(610) = clsTbCreate.GfnSetFieldInfo("Chakukaisu494", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(611) = clsTbCreate.GfnSetFieldInfo("Chakukaisu495", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(612) = clsTbCreate.GfnSetFieldInfo("Chakukaisu496", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(613) = clsTbCreate.GfnSetFieldInfo("Chakukaisu497", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(614) = clsTbCreate.GfnSetFieldInfo("Chakukaisu498", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(615) = clsTbCreate.GfnSetFieldInfo("Chakukaisu499", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(616) = clsTbCreate.GfnSetFieldInfo("Chakukaisu500", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(617) = clsTbCreate.GfnSetFieldInfo("Chakukaisu501", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(618) = clsTbCreate.GfnSetFieldInfo("Chakukaisu502", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            udtFields(619) = clsTbCreate.GfnSetFieldInfo("Chakukaisu503", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' Final Chakukaisu field: 116 + 504 = 620, with a running total from 4165 to 4171.
            ' Only crlf's 2 remains to reach 4173, and crlf's index, 621, is the ReDim bound.
            udtFields(620) = clsTbCreate.GfnSetFieldInfo("Chakukaisu504", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)
            ' This is the final slot and must stay at the index equal to the ReDim bound. Its size
            ' of 2 is part of the 4173 total passed in GfnKsKisyuTableTransfer_4X0, so removing or
            ' resizing it changes that total as well.
            udtFields(621) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_NOTHING)

            ' The array always has exactly 622 filled slots when it reaches this line, because
            ' every index from 0 to 621 is assigned above.
            Return udtFields

        Catch ex As Exception
            ' An exception while building the field list reaches the caller of GfnKsKisyuTable or
            ' GfnKsKisyuTableUpdate_4X0. In the update, that happens after the old table was
            ' already moved to the backup name.
            Throw ex
        End Try
    End Function
#Region " JV-Link4.X.0対応 "
    ''' <summary>
    ''' テーブルデータ削除後再作成(JV-Link4.X.0対応)
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks>
    ''' 作成編集履歴
    ''' 　2010/12/27
    ''' </remarks>
    Public Shared Function GfnKsKisyuTableUpdate_4X0() As Boolean
        ' The array is filled by the same MfnGetFields call used in GfnKsKisyuTable, so a rebuilt
        ' table and a freshly created one have the same columns.
        Dim udtFields() As BriraRen.BriraRen.DataFieldInfo = Nothing  'テーブル定義体

        ' The move, the field build and the create all run in this Try, so an exception from any
        ' of them skips the steps after it. The field list is built only once the move has
        ' returned True, so a move that fails costs no work on the layout.
        Try
            ' Moving the current table out of the way comes before creating the new layout,
            ' because TableCreate below uses the same name. If the move fails, the method returns
            ' False before anything is created. The existing table is not dropped here; it
            ' survives under gstrTNM_BkupJvKsKisyu so GfnKsKisyuTableTransfer_4X0 can read its
            ' rows back.
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvKsKisyu, gstrTNM_BkupJvKsKisyu) Then
                ' No table has been created at this point, so whatever state gfnTableMove left
                ' behind is kept as it is.
                Return False
            End If
            'テーブル定義取得
            udtFields = MfnGetFields()

            ' Unlike GfnKsKisyuTable, ERR_ALREADY_EXISTS is not treated as success here. Any
            ' failure of TableCreate returns False. If that happens after a successful move, the
            ' saved rows are only under the backup name and no table exists under
            ' gstrTNM_JvKsKisyu until a later create succeeds.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvKsKisyu, udtFields) Then
                ' ErrCode on the shared gBriraRen is left as TableCreate set it, since nothing
                ' runs between the failed call and this Return. A caller that gets False can still
                ' read it to tell which failure occurred.
                Return False
            End If

            ' On success the new table is empty. Rows come back only through
            ' GfnKsKisyuTableTransfer_4X0, which reads from the backup name.
            Return True

        Catch ex As Exception
            ' If this is raised after gfnTableMove succeeded, the old rows are already under the
            ' backup name. A caller that catches it should expect the main table to be missing.
            Throw ex
        Finally
        End Try


    End Function
    ''' <summary>
    ''' テーブルデータの移し変え(JV-Link4.X.0対応)
    ''' </summary>
    ''' <returns>True:成功　False:失敗</returns>
    ''' <remarks>
    ''' 作成編集履歴
    ''' 　2010/12/27
    ''' </remarks>
    Public Shared Function GfnKsKisyuTableTransfer_4X0() As Boolean

        ' One SelectInfo is enough because KisyuCode is the only key column. The same array is
        ' passed for both tables in the transfer below.
        Dim udtKeyFlds() As BriraRen.BriraRen.SelectInfo = Nothing 'キー情報

        ' Passed as is to the transfer routine. It is not filled in anywhere in this method.
        Dim udtDefaultValues As JVLink_Stluct_4X0.JV_KS_KISYU = Nothing
        ' This method has one transfer call and no loop, so its result is exactly that call's
        ' result: True only when GfnJvTableTransfer_4X0 reports True. Neither shared table name is
        ' changed here, so the names used are whatever they hold when this method runs.
        Try


            'キー情報の設定
            ReDim udtKeyFlds(0)
            ' The transfer keys only on KisyuCode, the one field created with KEY_EXIST in
            ' MfnGetFields. If the key field there changes, this name must change with it. A
            ' one-element array is enough because the key has a single column.
            udtKeyFlds(0) = clsTbCreate.GfnSetSelectFieldInfo("KisyuCode", "")

            ' The backup table is the source and the main table is the destination. Rows only
            ' exist to copy after GfnKsKisyuTableUpdate_4X0 has moved the old table to the backup
            ' name and created the new empty one, so that call must come first. The 4173 passed
            ' here equals the sum of the size arguments in MfnGetFields. That sum is 264 for the
            ' twenty header fields, plus 67 + 67 + 64 + 64 for the first four race groups, plus
            ' 163 × 3 for the last three groups, plus 1052 × 3 for the three yearly blocks (4 + 4
            ' × 10 + 168 × 6), plus 2 for crlf: 264 + 262 + 489 + 3156 + 2 = 4173. The literal is
            ' not computed from the field list. If a size is changed or a field is added or
            ' removed there, the two no longer agree until this number is edited by hand.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvKsKisyu, udtKeyFlds, _
                                                gstrTNM_JvKsKisyu, udtKeyFlds, _
                                                udtDefaultValues, 4173, _
                                                False, "", True) Then
                ' A False from the shared transfer routine is passed straight back. Nothing here
                ' removes the backup table or undoes rows already copied into the main table.
                Return False
            End If

            '-----------------------------------------------------------
            Return True
        Catch ex As Exception
            ' Exceptions from the transfer propagate unchanged, so a caller cannot tell from the
            ' result alone how far the copy got.
            Throw ex
        Finally
        End Try

    End Function
#End Region

End Class
