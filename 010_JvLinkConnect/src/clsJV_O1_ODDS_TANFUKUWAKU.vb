''' <summary>
''' Defines the single-win, place and bracket-quinella odds table: its column layout, creation,
''' rebuild to the 4.X.0 layout, and copying of old rows into the rebuilt table.
''' </summary>
Public Class clsJV_O1_ODDS_TANFUKUWAKU

    ''' <summary>
    ''' Main table name. Creation, rebuild and transfer all refer to this one field, so renaming the
    ''' table only needs a change here.
    ''' </summary>
    Public Shared gstrTNM_JvO1OddsTanFukuWaku As String = "JV_O1_ODDS_TANFUKUWAKU"
    ''' <summary>
    ''' Backup name for the table during a rebuild. The update moves the main table to this name,
    ''' and the transfer reads from it. It must differ from gstrTNM_JvO1OddsTanFukuWaku, or the move
    ''' and the new creation would collide.
    ''' </summary>
    Public Shared gstrTNM_BkupJvO1OddsTanFukuWaku As String = "JV4X0_O1_ODDS_TANFUKUWAKU"

    ''' <summary>
    ''' 単複枠オッズテーブル作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnOdds1Table() As Boolean

        Dim Fields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' The Catch below rethrows, so this method ends in one of three ways: True, False, or an
        ' exception from MfnGetFields, from TableCreate or from reading ErrCode. A caller that
        ' only tests the Boolean still has to be ready for the third case.
        Try

            ' MfnGetFields builds a new 327-entry array on each call, so this local shares nothing
            ' with an earlier call or with GfnOdds1TableUpdate_4X0.
            Fields = MfnGetFields()

            ' A False result alone does not mean failure; ErrCode has to be read to tell an
            ' already-existing table apart from a real error.
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO1OddsTanFukuWaku, Fields) = False Then

                ' すでにテーブルが存在している場合は正常終了する
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then

                    ' An existing table is accepted whatever columns it has, so calling this again
                    ' is not an error. Bringing an existing table to the current field list is
                    ' done by GfnOdds1TableUpdate_4X0, not here.
                    Return True
                End If

                ' Any error code other than an already-existing table ends up here. The caller
                ' only sees False and must look at gBriraRen for the cause.
                Return False
            End If

            ' Reached only when TableCreate itself returned True, meaning the table was made under
            ' gstrTNM_JvO1OddsTanFukuWaku from the MfnGetFields list. With the ERR_TABLE_EXIST
            ' branch above, two different situations give the caller the same True.
            Return True

        Catch ex As Exception
            ' The exception goes on to the caller as it is; no error code is set here, and ErrCode
            ' of gBriraRen is not examined on this path.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' フィールド定義情報
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()

        ' Local to this call and handed back by Return, so each caller receives its own array.
        Dim Fields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Each GfnSetFieldInfo call runs inside this Try. If one throws, the Catch rethrows and no
        ' partly filled array is returned, so TableCreate is never given a half-built field list.
        Try

            ' An upper bound of 326 gives 327 slots, indices 0 to 326, and every slot is assigned
            ' below. When adding or removing a field, change this bound and the indices together;
            ' a slot that is never assigned keeps its default value and is still passed to
            ' TableCreate.
            Fields = New BriraRen.BriraRen.DataFieldInfo(326) {}          '単複枠オッズのフィールドの数だけ配列を作成

            'テーブルのフィールドを作成する
            Fields(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' RecordSpec, DataKubun and MakeDate are plain columns, not part of the key. Rows that
            ' differ only in these columns share the same key.
            Fields(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' MakeDate is 8 wide. Counting widths in array order from zero, RecordSpec takes
            ' characters 0 to 1, DataKubun character 2 and MakeDate 3 to 10, so the key columns
            ' begin at character 11.
            Fields(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Year, MonthDay, JyoCD, Kaiji, Nichiji and RaceNum are the only primary key columns,
            ' so together they identify one row. GfnOdds1TableTransfer_4X0 selects on exactly
            ' these six names, so a key change has to be made there as well.
            Fields(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' Year took characters 11 to 14 and MonthDay takes 15 to 18. At 4 wide each, they are
            ' the widest of the six key columns.
            Fields(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' JyoCD covers characters 19 to 20. The remaining key columns are each 2 wide, so the
            ' key adds up to 4 + 4 + 2 + 2 + 2 + 2 = 16 characters.
            Fields(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' Kaiji covers characters 21 to 22.
            Fields(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' Nichiji covers characters 23 to 24.
            Fields(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' RaceNum is the last key column, at characters 25 to 26, and the header stands at 27
            ' characters when it ends. Fields(3) to Fields(8) line up one for one with SwkInfo(0)
            ' to SwkInfo(5) in GfnOdds1TableTransfer_4X0.
            Fields(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Primary)
            ' Month, Day, Hour and Minute are separate non-key columns, apart from the MonthDay
            ' key column. They take 8 characters, bringing the header to 35 at this point.
            Fields(9) = clsTbCreate.GfnSetFieldInfo("Month", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Month took characters 27 to 28; Day takes 29 to 30.
            Fields(10) = clsTbCreate.GfnSetFieldInfo("Day", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Hour covers characters 31 to 32.
            Fields(11) = clsTbCreate.GfnSetFieldInfo("Hour", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Minute covers characters 33 to 34, which closes the 35-character stretch counted
            ' above Month.
            Fields(12) = clsTbCreate.GfnSetFieldInfo("Minute", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' TorokuTosu and SyussoTosu add 4 characters, and the four one-character flags after
            ' them add 4 more, so the header ends at 43 characters before the first odds block.
            Fields(13) = clsTbCreate.GfnSetFieldInfo("TorokuTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' TorokuTosu took characters 35 to 36; SyussoTosu covers 37 to 38.
            Fields(14) = clsTbCreate.GfnSetFieldInfo("SyussoTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Apart from DataKubun, the four flag columns starting here are the only 1-wide
            ' columns in the list. TansyoFlag sits at character 39.
            Fields(15) = clsTbCreate.GfnSetFieldInfo("TansyoFlag", 1, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' FukusyoFlag is character 40.
            Fields(16) = clsTbCreate.GfnSetFieldInfo("FukusyoFlag", 1, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' WakurenFlag is character 41.
            Fields(17) = clsTbCreate.GfnSetFieldInfo("WakurenFlag", 1, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' FukuChakuBaraiKey is character 42, the last header character, so Umaban11 starts at
            ' character 43 and index 19.
            Fields(18) = clsTbCreate.GfnSetFieldInfo("FukuChakuBaraiKey", 1, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' The first block has 28 entries, Umaban11 to Umaban281, each made of Umaban 2, Odds 4
            ' and Ninki 2, which is 8 characters per entry and 224 in all. The trailing digit 1
            ' marks this block; the digits before it are the entry number.
            Fields(19) = clsTbCreate.GfnSetFieldInfo("Umaban11", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Odds11 is 4 wide. In the first block, entry n starts at array index 19 + 3 × (n − 1)
            ' and at character 43 + 8 × (n − 1). For n = 1 that gives index 19 and character 43,
            ' so Umaban11 spans 43 to 44, Odds11 45 to 48 and Ninki11 49 to 50.
            Fields(20) = clsTbCreate.GfnSetFieldInfo("Odds11", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki11 closes the first entry, which occupies characters 43 to 50. The second
            ' entry, Umaban21, starts at character 51 and index 22.
            Fields(21) = clsTbCreate.GfnSetFieldInfo("Ninki11", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(22) = clsTbCreate.GfnSetFieldInfo("Umaban21", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(23) = clsTbCreate.GfnSetFieldInfo("Odds21", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(24) = clsTbCreate.GfnSetFieldInfo("Ninki21", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(25) = clsTbCreate.GfnSetFieldInfo("Umaban31", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(26) = clsTbCreate.GfnSetFieldInfo("Odds31", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(27) = clsTbCreate.GfnSetFieldInfo("Ninki31", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(28) = clsTbCreate.GfnSetFieldInfo("Umaban41", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(29) = clsTbCreate.GfnSetFieldInfo("Odds41", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(30) = clsTbCreate.GfnSetFieldInfo("Ninki41", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(31) = clsTbCreate.GfnSetFieldInfo("Umaban51", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(32) = clsTbCreate.GfnSetFieldInfo("Odds51", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(33) = clsTbCreate.GfnSetFieldInfo("Ninki51", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(34) = clsTbCreate.GfnSetFieldInfo("Umaban61", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(35) = clsTbCreate.GfnSetFieldInfo("Odds61", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(36) = clsTbCreate.GfnSetFieldInfo("Ninki61", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(37) = clsTbCreate.GfnSetFieldInfo("Umaban71", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(38) = clsTbCreate.GfnSetFieldInfo("Odds71", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(39) = clsTbCreate.GfnSetFieldInfo("Ninki71", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(40) = clsTbCreate.GfnSetFieldInfo("Umaban81", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(41) = clsTbCreate.GfnSetFieldInfo("Odds81", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(42) = clsTbCreate.GfnSetFieldInfo("Ninki81", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(43) = clsTbCreate.GfnSetFieldInfo("Umaban91", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(44) = clsTbCreate.GfnSetFieldInfo("Odds91", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(45) = clsTbCreate.GfnSetFieldInfo("Ninki91", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' As a check of the index formula, entry 10 gives 19 + 3 × 9 = 46, and Umaban101 is
            ' indeed Fields(46). Its characters start at 43 + 8 × 9 = 115.
            Fields(46) = clsTbCreate.GfnSetFieldInfo("Umaban101", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(47) = clsTbCreate.GfnSetFieldInfo("Odds101", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(48) = clsTbCreate.GfnSetFieldInfo("Ninki101", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(49) = clsTbCreate.GfnSetFieldInfo("Umaban111", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(50) = clsTbCreate.GfnSetFieldInfo("Odds111", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(51) = clsTbCreate.GfnSetFieldInfo("Ninki111", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(52) = clsTbCreate.GfnSetFieldInfo("Umaban121", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(53) = clsTbCreate.GfnSetFieldInfo("Odds121", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(54) = clsTbCreate.GfnSetFieldInfo("Ninki121", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(55) = clsTbCreate.GfnSetFieldInfo("Umaban131", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(56) = clsTbCreate.GfnSetFieldInfo("Odds131", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(57) = clsTbCreate.GfnSetFieldInfo("Ninki131", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(58) = clsTbCreate.GfnSetFieldInfo("Umaban141", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(59) = clsTbCreate.GfnSetFieldInfo("Odds141", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(60) = clsTbCreate.GfnSetFieldInfo("Ninki141", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' For entry 15, 19 + 3 × 14 = 61 matches Fields(61), and Umaban151 starts at character
            ' 43 + 8 × 14 = 155.
            Fields(61) = clsTbCreate.GfnSetFieldInfo("Umaban151", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(62) = clsTbCreate.GfnSetFieldInfo("Odds151", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(63) = clsTbCreate.GfnSetFieldInfo("Ninki151", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(64) = clsTbCreate.GfnSetFieldInfo("Umaban161", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(65) = clsTbCreate.GfnSetFieldInfo("Odds161", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(66) = clsTbCreate.GfnSetFieldInfo("Ninki161", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(67) = clsTbCreate.GfnSetFieldInfo("Umaban171", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(68) = clsTbCreate.GfnSetFieldInfo("Odds171", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(69) = clsTbCreate.GfnSetFieldInfo("Ninki171", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(70) = clsTbCreate.GfnSetFieldInfo("Umaban181", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(71) = clsTbCreate.GfnSetFieldInfo("Odds181", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(72) = clsTbCreate.GfnSetFieldInfo("Ninki181", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(73) = clsTbCreate.GfnSetFieldInfo("Umaban191", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(74) = clsTbCreate.GfnSetFieldInfo("Odds191", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(75) = clsTbCreate.GfnSetFieldInfo("Ninki191", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(76) = clsTbCreate.GfnSetFieldInfo("Umaban201", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(77) = clsTbCreate.GfnSetFieldInfo("Odds201", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(78) = clsTbCreate.GfnSetFieldInfo("Ninki201", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(79) = clsTbCreate.GfnSetFieldInfo("Umaban211", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(80) = clsTbCreate.GfnSetFieldInfo("Odds211", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(81) = clsTbCreate.GfnSetFieldInfo("Ninki211", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(82) = clsTbCreate.GfnSetFieldInfo("Umaban221", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(83) = clsTbCreate.GfnSetFieldInfo("Odds221", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(84) = clsTbCreate.GfnSetFieldInfo("Ninki221", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(85) = clsTbCreate.GfnSetFieldInfo("Umaban231", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(86) = clsTbCreate.GfnSetFieldInfo("Odds231", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(87) = clsTbCreate.GfnSetFieldInfo("Ninki231", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(88) = clsTbCreate.GfnSetFieldInfo("Umaban241", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(89) = clsTbCreate.GfnSetFieldInfo("Odds241", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(90) = clsTbCreate.GfnSetFieldInfo("Ninki241", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(91) = clsTbCreate.GfnSetFieldInfo("Umaban251", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(92) = clsTbCreate.GfnSetFieldInfo("Odds251", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(93) = clsTbCreate.GfnSetFieldInfo("Ninki251", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(94) = clsTbCreate.GfnSetFieldInfo("Umaban261", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(95) = clsTbCreate.GfnSetFieldInfo("Odds261", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(96) = clsTbCreate.GfnSetFieldInfo("Ninki261", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(97) = clsTbCreate.GfnSetFieldInfo("Umaban271", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(98) = clsTbCreate.GfnSetFieldInfo("Odds271", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(99) = clsTbCreate.GfnSetFieldInfo("Ninki271", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Entry 28 is the last of the first block, at index 19 + 3 × 27 = 100 and character 43
            ' + 8 × 27 = 259. Umaban281 spans 259 to 260, Odds281 261 to 264 and Ninki281 265 to
            ' 266.
            Fields(100) = clsTbCreate.GfnSetFieldInfo("Umaban281", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(101) = clsTbCreate.GfnSetFieldInfo("Odds281", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki281 ends the first block at character 266 and index 102. The second block
            ' starts at 43 + 224 = 267 and index 103.
            Fields(102) = clsTbCreate.GfnSetFieldInfo("Ninki281", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' The second block has 28 entries ending in 2. Each entry has a low and a high odds
            ' column instead of a single Odds, so it is 2 + 4 + 4 + 2 = 12 characters, or 336 for
            ' the block.
            Fields(103) = clsTbCreate.GfnSetFieldInfo("Umaban12", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' OddsLow12 and OddsHigh12 are both 4 wide. In the second block, entry n starts at
            ' index 103 + 4 × (n − 1) and character 267 + 12 × (n − 1). Entry 1 puts Umaban12 at
            ' 267 to 268, OddsLow12 at 269 to 272, OddsHigh12 at 273 to 276 and Ninki12 at 277 to
            ' 278.
            Fields(104) = clsTbCreate.GfnSetFieldInfo("OddsLow12", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' OddsHigh12 directly follows OddsLow12. A column inserted between them would shift
            ' every later index by one and add its width to the 962 total.
            Fields(105) = clsTbCreate.GfnSetFieldInfo("OddsHigh12", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki12 ends entry 1 at character 278, so Umaban22 begins at character 279 and index
            ' 107.
            Fields(106) = clsTbCreate.GfnSetFieldInfo("Ninki12", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(107) = clsTbCreate.GfnSetFieldInfo("Umaban22", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(108) = clsTbCreate.GfnSetFieldInfo("OddsLow22", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(109) = clsTbCreate.GfnSetFieldInfo("OddsHigh22", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(110) = clsTbCreate.GfnSetFieldInfo("Ninki22", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(111) = clsTbCreate.GfnSetFieldInfo("Umaban32", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(112) = clsTbCreate.GfnSetFieldInfo("OddsLow32", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(113) = clsTbCreate.GfnSetFieldInfo("OddsHigh32", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(114) = clsTbCreate.GfnSetFieldInfo("Ninki32", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(115) = clsTbCreate.GfnSetFieldInfo("Umaban42", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(116) = clsTbCreate.GfnSetFieldInfo("OddsLow42", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(117) = clsTbCreate.GfnSetFieldInfo("OddsHigh42", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(118) = clsTbCreate.GfnSetFieldInfo("Ninki42", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(119) = clsTbCreate.GfnSetFieldInfo("Umaban52", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(120) = clsTbCreate.GfnSetFieldInfo("OddsLow52", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(121) = clsTbCreate.GfnSetFieldInfo("OddsHigh52", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(122) = clsTbCreate.GfnSetFieldInfo("Ninki52", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(123) = clsTbCreate.GfnSetFieldInfo("Umaban62", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(124) = clsTbCreate.GfnSetFieldInfo("OddsLow62", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(125) = clsTbCreate.GfnSetFieldInfo("OddsHigh62", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(126) = clsTbCreate.GfnSetFieldInfo("Ninki62", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(127) = clsTbCreate.GfnSetFieldInfo("Umaban72", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(128) = clsTbCreate.GfnSetFieldInfo("OddsLow72", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(129) = clsTbCreate.GfnSetFieldInfo("OddsHigh72", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(130) = clsTbCreate.GfnSetFieldInfo("Ninki72", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(131) = clsTbCreate.GfnSetFieldInfo("Umaban82", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(132) = clsTbCreate.GfnSetFieldInfo("OddsLow82", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(133) = clsTbCreate.GfnSetFieldInfo("OddsHigh82", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(134) = clsTbCreate.GfnSetFieldInfo("Ninki82", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(135) = clsTbCreate.GfnSetFieldInfo("Umaban92", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(136) = clsTbCreate.GfnSetFieldInfo("OddsLow92", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(137) = clsTbCreate.GfnSetFieldInfo("OddsHigh92", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(138) = clsTbCreate.GfnSetFieldInfo("Ninki92", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' As a check for entry 10, 103 + 4 × 9 = 139 matches Fields(139), and Umaban102 starts
            ' at character 267 + 12 × 9 = 375.
            Fields(139) = clsTbCreate.GfnSetFieldInfo("Umaban102", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(140) = clsTbCreate.GfnSetFieldInfo("OddsLow102", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(141) = clsTbCreate.GfnSetFieldInfo("OddsHigh102", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(142) = clsTbCreate.GfnSetFieldInfo("Ninki102", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(143) = clsTbCreate.GfnSetFieldInfo("Umaban112", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(144) = clsTbCreate.GfnSetFieldInfo("OddsLow112", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(145) = clsTbCreate.GfnSetFieldInfo("OddsHigh112", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(146) = clsTbCreate.GfnSetFieldInfo("Ninki112", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(147) = clsTbCreate.GfnSetFieldInfo("Umaban122", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(148) = clsTbCreate.GfnSetFieldInfo("OddsLow122", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(149) = clsTbCreate.GfnSetFieldInfo("OddsHigh122", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(150) = clsTbCreate.GfnSetFieldInfo("Ninki122", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(151) = clsTbCreate.GfnSetFieldInfo("Umaban132", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(152) = clsTbCreate.GfnSetFieldInfo("OddsLow132", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(153) = clsTbCreate.GfnSetFieldInfo("OddsHigh132", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(154) = clsTbCreate.GfnSetFieldInfo("Ninki132", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(155) = clsTbCreate.GfnSetFieldInfo("Umaban142", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(156) = clsTbCreate.GfnSetFieldInfo("OddsLow142", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(157) = clsTbCreate.GfnSetFieldInfo("OddsHigh142", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(158) = clsTbCreate.GfnSetFieldInfo("Ninki142", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(159) = clsTbCreate.GfnSetFieldInfo("Umaban152", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(160) = clsTbCreate.GfnSetFieldInfo("OddsLow152", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(161) = clsTbCreate.GfnSetFieldInfo("OddsHigh152", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(162) = clsTbCreate.GfnSetFieldInfo("Ninki152", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(163) = clsTbCreate.GfnSetFieldInfo("Umaban162", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(164) = clsTbCreate.GfnSetFieldInfo("OddsLow162", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(165) = clsTbCreate.GfnSetFieldInfo("OddsHigh162", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(166) = clsTbCreate.GfnSetFieldInfo("Ninki162", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(167) = clsTbCreate.GfnSetFieldInfo("Umaban172", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(168) = clsTbCreate.GfnSetFieldInfo("OddsLow172", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(169) = clsTbCreate.GfnSetFieldInfo("OddsHigh172", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(170) = clsTbCreate.GfnSetFieldInfo("Ninki172", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(171) = clsTbCreate.GfnSetFieldInfo("Umaban182", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(172) = clsTbCreate.GfnSetFieldInfo("OddsLow182", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(173) = clsTbCreate.GfnSetFieldInfo("OddsHigh182", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(174) = clsTbCreate.GfnSetFieldInfo("Ninki182", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(175) = clsTbCreate.GfnSetFieldInfo("Umaban192", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(176) = clsTbCreate.GfnSetFieldInfo("OddsLow192", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(177) = clsTbCreate.GfnSetFieldInfo("OddsHigh192", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(178) = clsTbCreate.GfnSetFieldInfo("Ninki192", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' For entry 20, 103 + 4 × 19 = 179 matches Fields(179), and Umaban202 starts at
            ' character 267 + 12 × 19 = 495.
            Fields(179) = clsTbCreate.GfnSetFieldInfo("Umaban202", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(180) = clsTbCreate.GfnSetFieldInfo("OddsLow202", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(181) = clsTbCreate.GfnSetFieldInfo("OddsHigh202", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(182) = clsTbCreate.GfnSetFieldInfo("Ninki202", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(183) = clsTbCreate.GfnSetFieldInfo("Umaban212", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(184) = clsTbCreate.GfnSetFieldInfo("OddsLow212", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(185) = clsTbCreate.GfnSetFieldInfo("OddsHigh212", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(186) = clsTbCreate.GfnSetFieldInfo("Ninki212", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(187) = clsTbCreate.GfnSetFieldInfo("Umaban222", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(188) = clsTbCreate.GfnSetFieldInfo("OddsLow222", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(189) = clsTbCreate.GfnSetFieldInfo("OddsHigh222", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(190) = clsTbCreate.GfnSetFieldInfo("Ninki222", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(191) = clsTbCreate.GfnSetFieldInfo("Umaban232", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(192) = clsTbCreate.GfnSetFieldInfo("OddsLow232", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(193) = clsTbCreate.GfnSetFieldInfo("OddsHigh232", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(194) = clsTbCreate.GfnSetFieldInfo("Ninki232", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(195) = clsTbCreate.GfnSetFieldInfo("Umaban242", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(196) = clsTbCreate.GfnSetFieldInfo("OddsLow242", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(197) = clsTbCreate.GfnSetFieldInfo("OddsHigh242", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(198) = clsTbCreate.GfnSetFieldInfo("Ninki242", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(199) = clsTbCreate.GfnSetFieldInfo("Umaban252", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(200) = clsTbCreate.GfnSetFieldInfo("OddsLow252", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(201) = clsTbCreate.GfnSetFieldInfo("OddsHigh252", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(202) = clsTbCreate.GfnSetFieldInfo("Ninki252", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(203) = clsTbCreate.GfnSetFieldInfo("Umaban262", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(204) = clsTbCreate.GfnSetFieldInfo("OddsLow262", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(205) = clsTbCreate.GfnSetFieldInfo("OddsHigh262", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(206) = clsTbCreate.GfnSetFieldInfo("Ninki262", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(207) = clsTbCreate.GfnSetFieldInfo("Umaban272", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(208) = clsTbCreate.GfnSetFieldInfo("OddsLow272", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(209) = clsTbCreate.GfnSetFieldInfo("OddsHigh272", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(210) = clsTbCreate.GfnSetFieldInfo("Ninki272", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Entry 28 closes the second block, at index 103 + 4 × 27 = 211 and character 267 + 12
            ' × 27 = 591. This entry runs from character 591 to 602.
            Fields(211) = clsTbCreate.GfnSetFieldInfo("Umaban282", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(212) = clsTbCreate.GfnSetFieldInfo("OddsLow282", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(213) = clsTbCreate.GfnSetFieldInfo("OddsHigh282", 4, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki282, at characters 601 to 602, ends the second block. Kumi13 begins at 267 +
            ' 336 = 603, and index 215 is the first of the third block.
            Fields(214) = clsTbCreate.GfnSetFieldInfo("Ninki282", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' The third block has 36 entries ending in 3, keyed by Kumi rather than Umaban. Its
            ' odds column is 5 wide instead of 4, so each entry is 2 + 5 + 2 = 9 characters, or
            ' 324 for the block.
            Fields(215) = clsTbCreate.GfnSetFieldInfo("Kumi13", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Odds13 is 5 wide. In the third block, entry n starts at index 215 + 3 × (n − 1) and
            ' character 603 + 9 × (n − 1). Entry 1 puts Kumi13 at 603 to 604, Odds13 at 605 to 609
            ' and Ninki13 at 610 to 611.
            Fields(216) = clsTbCreate.GfnSetFieldInfo("Odds13", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki13 ends entry 1, so Kumi23 starts at character 612 and index 218.
            Fields(217) = clsTbCreate.GfnSetFieldInfo("Ninki13", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(218) = clsTbCreate.GfnSetFieldInfo("Kumi23", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(219) = clsTbCreate.GfnSetFieldInfo("Odds23", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(220) = clsTbCreate.GfnSetFieldInfo("Ninki23", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(221) = clsTbCreate.GfnSetFieldInfo("Kumi33", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(222) = clsTbCreate.GfnSetFieldInfo("Odds33", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(223) = clsTbCreate.GfnSetFieldInfo("Ninki33", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(224) = clsTbCreate.GfnSetFieldInfo("Kumi43", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(225) = clsTbCreate.GfnSetFieldInfo("Odds43", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(226) = clsTbCreate.GfnSetFieldInfo("Ninki43", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(227) = clsTbCreate.GfnSetFieldInfo("Kumi53", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(228) = clsTbCreate.GfnSetFieldInfo("Odds53", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(229) = clsTbCreate.GfnSetFieldInfo("Ninki53", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(230) = clsTbCreate.GfnSetFieldInfo("Kumi63", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(231) = clsTbCreate.GfnSetFieldInfo("Odds63", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(232) = clsTbCreate.GfnSetFieldInfo("Ninki63", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(233) = clsTbCreate.GfnSetFieldInfo("Kumi73", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(234) = clsTbCreate.GfnSetFieldInfo("Odds73", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(235) = clsTbCreate.GfnSetFieldInfo("Ninki73", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(236) = clsTbCreate.GfnSetFieldInfo("Kumi83", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(237) = clsTbCreate.GfnSetFieldInfo("Odds83", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(238) = clsTbCreate.GfnSetFieldInfo("Ninki83", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(239) = clsTbCreate.GfnSetFieldInfo("Kumi93", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(240) = clsTbCreate.GfnSetFieldInfo("Odds93", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(241) = clsTbCreate.GfnSetFieldInfo("Ninki93", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' As a check for entry 10, 215 + 3 × 9 = 242 matches Fields(242), and Kumi103 starts
            ' at character 603 + 9 × 9 = 684.
            Fields(242) = clsTbCreate.GfnSetFieldInfo("Kumi103", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(243) = clsTbCreate.GfnSetFieldInfo("Odds103", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(244) = clsTbCreate.GfnSetFieldInfo("Ninki103", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(245) = clsTbCreate.GfnSetFieldInfo("Kumi113", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(246) = clsTbCreate.GfnSetFieldInfo("Odds113", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(247) = clsTbCreate.GfnSetFieldInfo("Ninki113", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(248) = clsTbCreate.GfnSetFieldInfo("Kumi123", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(249) = clsTbCreate.GfnSetFieldInfo("Odds123", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(250) = clsTbCreate.GfnSetFieldInfo("Ninki123", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(251) = clsTbCreate.GfnSetFieldInfo("Kumi133", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(252) = clsTbCreate.GfnSetFieldInfo("Odds133", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(253) = clsTbCreate.GfnSetFieldInfo("Ninki133", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(254) = clsTbCreate.GfnSetFieldInfo("Kumi143", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(255) = clsTbCreate.GfnSetFieldInfo("Odds143", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(256) = clsTbCreate.GfnSetFieldInfo("Ninki143", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(257) = clsTbCreate.GfnSetFieldInfo("Kumi153", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(258) = clsTbCreate.GfnSetFieldInfo("Odds153", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(259) = clsTbCreate.GfnSetFieldInfo("Ninki153", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(260) = clsTbCreate.GfnSetFieldInfo("Kumi163", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(261) = clsTbCreate.GfnSetFieldInfo("Odds163", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(262) = clsTbCreate.GfnSetFieldInfo("Ninki163", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(263) = clsTbCreate.GfnSetFieldInfo("Kumi173", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(264) = clsTbCreate.GfnSetFieldInfo("Odds173", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(265) = clsTbCreate.GfnSetFieldInfo("Ninki173", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(266) = clsTbCreate.GfnSetFieldInfo("Kumi183", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(267) = clsTbCreate.GfnSetFieldInfo("Odds183", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(268) = clsTbCreate.GfnSetFieldInfo("Ninki183", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(269) = clsTbCreate.GfnSetFieldInfo("Kumi193", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(270) = clsTbCreate.GfnSetFieldInfo("Odds193", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(271) = clsTbCreate.GfnSetFieldInfo("Ninki193", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' For entry 20, 215 + 3 × 19 = 272 matches Fields(272), and Kumi203 starts at
            ' character 603 + 9 × 19 = 774.
            Fields(272) = clsTbCreate.GfnSetFieldInfo("Kumi203", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(273) = clsTbCreate.GfnSetFieldInfo("Odds203", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(274) = clsTbCreate.GfnSetFieldInfo("Ninki203", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(275) = clsTbCreate.GfnSetFieldInfo("Kumi213", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(276) = clsTbCreate.GfnSetFieldInfo("Odds213", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(277) = clsTbCreate.GfnSetFieldInfo("Ninki213", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(278) = clsTbCreate.GfnSetFieldInfo("Kumi223", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(279) = clsTbCreate.GfnSetFieldInfo("Odds223", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(280) = clsTbCreate.GfnSetFieldInfo("Ninki223", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(281) = clsTbCreate.GfnSetFieldInfo("Kumi233", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(282) = clsTbCreate.GfnSetFieldInfo("Odds233", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(283) = clsTbCreate.GfnSetFieldInfo("Ninki233", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(284) = clsTbCreate.GfnSetFieldInfo("Kumi243", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(285) = clsTbCreate.GfnSetFieldInfo("Odds243", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(286) = clsTbCreate.GfnSetFieldInfo("Ninki243", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(287) = clsTbCreate.GfnSetFieldInfo("Kumi253", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(288) = clsTbCreate.GfnSetFieldInfo("Odds253", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(289) = clsTbCreate.GfnSetFieldInfo("Ninki253", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(290) = clsTbCreate.GfnSetFieldInfo("Kumi263", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(291) = clsTbCreate.GfnSetFieldInfo("Odds263", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(292) = clsTbCreate.GfnSetFieldInfo("Ninki263", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(293) = clsTbCreate.GfnSetFieldInfo("Kumi273", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(294) = clsTbCreate.GfnSetFieldInfo("Odds273", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(295) = clsTbCreate.GfnSetFieldInfo("Ninki273", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(296) = clsTbCreate.GfnSetFieldInfo("Kumi283", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(297) = clsTbCreate.GfnSetFieldInfo("Odds283", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(298) = clsTbCreate.GfnSetFieldInfo("Ninki283", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Entries 29 to 36 exist only in this block, because the first two blocks stop at 28.
            ' For entry 29, 215 + 3 × 28 = 299 matches Fields(299), and Kumi293 starts at
            ' character 603 + 9 × 28 = 855.
            Fields(299) = clsTbCreate.GfnSetFieldInfo("Kumi293", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(300) = clsTbCreate.GfnSetFieldInfo("Odds293", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(301) = clsTbCreate.GfnSetFieldInfo("Ninki293", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(302) = clsTbCreate.GfnSetFieldInfo("Kumi303", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(303) = clsTbCreate.GfnSetFieldInfo("Odds303", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(304) = clsTbCreate.GfnSetFieldInfo("Ninki303", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(305) = clsTbCreate.GfnSetFieldInfo("Kumi313", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(306) = clsTbCreate.GfnSetFieldInfo("Odds313", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(307) = clsTbCreate.GfnSetFieldInfo("Ninki313", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(308) = clsTbCreate.GfnSetFieldInfo("Kumi323", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(309) = clsTbCreate.GfnSetFieldInfo("Odds323", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(310) = clsTbCreate.GfnSetFieldInfo("Ninki323", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(311) = clsTbCreate.GfnSetFieldInfo("Kumi333", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(312) = clsTbCreate.GfnSetFieldInfo("Odds333", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(313) = clsTbCreate.GfnSetFieldInfo("Ninki333", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(314) = clsTbCreate.GfnSetFieldInfo("Kumi343", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(315) = clsTbCreate.GfnSetFieldInfo("Odds343", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(316) = clsTbCreate.GfnSetFieldInfo("Ninki343", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(317) = clsTbCreate.GfnSetFieldInfo("Kumi353", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(318) = clsTbCreate.GfnSetFieldInfo("Odds353", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(319) = clsTbCreate.GfnSetFieldInfo("Ninki353", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Entry 36 is the last of the third block, at index 215 + 3 × 35 = 320 and character
            ' 603 + 9 × 35 = 918. Kumi363, Odds363 and Ninki363 occupy characters 918 to 926.
            Fields(320) = clsTbCreate.GfnSetFieldInfo("Kumi363", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            Fields(321) = clsTbCreate.GfnSetFieldInfo("Odds363", 5, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' Ninki363, at characters 925 to 926, is the last odds column. TotalHyosuTansyo begins
            ' at 603 + 324 = 927.
            Fields(322) = clsTbCreate.GfnSetFieldInfo("Ninki363", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' The three totals are 11 characters each, 33 together, and come after all three odds
            ' blocks.
            Fields(323) = clsTbCreate.GfnSetFieldInfo("TotalHyosuTansyo", 11, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' TotalHyosuTansyo took characters 927 to 937, and TotalHyosuFukusyo takes 938 to 948.
            ' At 11 wide, these totals are the widest columns in the list.
            Fields(324) = clsTbCreate.GfnSetFieldInfo("TotalHyosuFukusyo", 11, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' TotalHyosuWakuren takes characters 949 to 959, which leaves 960 to 961 for crlf.
            Fields(325) = clsTbCreate.GfnSetFieldInfo("TotalHyosuWakuren", 11, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)
            ' crlf is the last field and is 2 wide. It is counted in the 962 total used by the
            ' transfer, so it stays last and keeps its width.
            Fields(326) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.gADS_KEY_Non)

            ' The array reaches its caller with every index from 0 to 326 set. Both callers pass
            ' it unchanged to TableCreate, so the order of entries here is the order in which
            ' TableCreate receives the columns.
            Return Fields

        Catch ex As Exception
            ' Rethrows whatever a GfnSetFieldInfo call raised. GfnOdds1Table and
            ' GfnOdds1TableUpdate_4X0 then catch it in their own Catch blocks and rethrow it
            ' again.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' テーブルの作成(4.X.0対応）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnOdds1TableUpdate_4X0() As Boolean

        ' Stays Nothing until gfnTableMove has returned True, because the field list is only built
        ' after the move.
        Dim Fields() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Everything up to the final Return is inside this Try. The Catch rethrows any exception
        ' from gfnTableMove, MfnGetFields or TableCreate. If the exception comes after the move
        ' returned True, nothing here moves the table back.
        Try
            ' The move has to come before TableCreate below, because the main name must be free.
            ' If the move reports failure, the method returns before anything is created, so the
            ' existing table is left under its current name.
            If clsJvCommon.gfnTableMove(gstrTNM_JvO1OddsTanFukuWaku, gstrTNM_BkupJvO1OddsTanFukuWaku) = False Then
                '退避用に名前を変えたのち、
                '新しくテーブルが作成される
                Return False
            End If

            ' Both creation paths take their columns from the same MfnGetFields, so a table made
            ' fresh and a table rebuilt by the update always get the same layout.
            Fields = MfnGetFields()

            ' Unlike GfnOdds1Table, an existing table is not accepted here; any False from
            ' TableCreate is a failure. If this step fails after the move succeeded, the records
            ' exist only under the backup name until creation is retried.
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO1OddsTanFukuWaku, Fields) = False Then
                ' A False from the move and a False from creation reach the caller the same way,
                ' so the return value alone does not say which of the two steps stopped the
                ' update.
                Return False
            End If

            ' True means both steps went through in order. GfnOdds1TableTransfer_4X0 reads from
            ' the backup name and writes to the main name, so it needs this method to have
            ' returned True first.
            Return True

        Catch ex As Exception
            ' Rethrows any exception from the three steps. The Finally block that follows has no
            ' statements, so nothing extra runs on either path.
            Throw ex
        Finally
        End Try

    End Function

    ''' <summary>
    ''' 移送
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnOdds1TableTransfer_4X0() As Boolean
        ' Passed to the transfer as the record structure from JVLink_Stluct_4X0, not as data to
        ' insert, and is never filled in before the call.
        Dim JV_WK_O1 As JVLink_Stluct_4X0.JV_O1_ODDS_TANFUKUWAKU
        Dim JV_WK_O1_Blank As New JVLink_Stluct_4X0.JV_O1_ODDS_TANFUKUWAKU

        ' Stays Nothing until it is sized on the next step; the same array is then given twice to
        ' the transfer call.
        Dim SwkInfo() As BriraRen.BriraRen.SelectInfo = Nothing

        ' The Catch below rethrows any exception from building SwkInfo or from
        ' GfnJvTableTransfer_4X0. The Boolean result therefore covers only a transfer that
        ' returned normally.
        Try

            ' An upper bound of 5 gives six entries, one for each primary key column of the table.
            SwkInfo = New BriraRen.BriraRen.SelectInfo(5) {}

            ' Each key column is given with an empty value. The same array is passed for both the
            ' source and the destination table.
            SwkInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            ' Entries follow the same order as the key columns Fields(3) to Fields(8) in
            ' MfnGetFields. SwkInfo(k) names the column at Fields(k + 3), so SwkInfo(1) is
            ' MonthDay at Fields(4).
            SwkInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            ' Each name here has to match the string given to GfnSetFieldInfo exactly. In the
            ' shown code the name is the only thing tying this list to the field list.
            SwkInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            ' Kaiji is SwkInfo(3), matching Fields(6).
            SwkInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            ' Nichiji is SwkInfo(4), matching Fields(7).
            SwkInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            ' RaceNum fills the last slot, SwkInfo(5), which is the upper bound of 5 given when
            ' the array was sized. A seventh key column would need both that bound and this list
            ' to grow.
            SwkInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The widths declared in MfnGetFields add up to 962. The header is 43 characters, the
            ' first block 28 × 8 = 224, the second block 28 × 12 = 336, the third block 36 × 9 =
            ' 324, the three totals 3 × 11 = 33, and crlf is 2. That gives 43 + 224 + 336 + 324 +
            ' 33 + 2 = 962, the same figure passed here. Any change to a width or to the field
            ' count changes that sum, so the literal then no longer matches the field list.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO1OddsTanFukuWaku, SwkInfo, gstrTNM_JvO1OddsTanFukuWaku, SwkInfo, JV_WK_O1, _
                                                  962, False, "Year", True) = False Then
                ' A False from the transfer is passed straight on. This method does not drop,
                ' rename or clear either table on any outcome, so after a failed transfer both
                ' tables stay as GfnJvTableTransfer_4X0 left them.
                Return False
            End If
            ' Reached only when GfnJvTableTransfer_4X0 returned True. Nothing in this method
            ' removes the backup table afterwards, so it still exists under
            ' gstrTNM_BkupJvO1OddsTanFukuWaku.
            Return True

        Catch ex As Exception
            ' Rethrows any exception unchanged. As in the other methods, the Finally block after
            ' it is empty.
            Throw ex

        Finally

        End Try
    End Function
End Class
