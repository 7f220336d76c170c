' Defines the layout of a horse-master table and the steps that create it and move its data to a
' new layout. GfnJvUmUmaTable builds a new table from the field array that MfnGetFields returns,
' and treats an "already exists" error as success. The 4X0 pair works in sequence:
' GfnJvUmUmaTableUpdate_4X0 moves the current table to the backup name and recreates the main name
' with the same field layout. GfnJvUmUmaTableTransfer_4X0 then copies rows from the backup name
' into the new table, selecting on KettoNum. All three methods work on the shared database object
' clsDbCreate.gBriraRen and on the two table-name fields.
Imports BriraRen

''' <summary>
''' Holds only Shared members, so callers use it without creating an instance. The two table-name
''' fields are the only state, and every public method reads them.
''' </summary>
Public Class clsJV_UM_UMA

    '------------------------------------------------------------------------
    '   定数定義
    '------------------------------------------------------------------------
    'テーブル定義
    Public Shared gstrTNM_JvUmUma As String = "JV_UM_UMA" '馬マスタ[UM]
    ''' <summary>
    ''' Backup name used by the 4X0 steps: Update moves the main table here, and Transfer reads from
    ''' here. These fields are Public Shared and not Const, so any assignment elsewhere changes
    ''' which tables both steps touch.
    ''' </summary>
    Public Shared gstrTNM_BkupJvUmUma As String = "JV4X0_UM_UMA"

    '基幹サーバJVLinkテーブル楡作成メソツド
    Public Shared Function GfnJvUmUmaTable() As Boolean
        ' Creates the main table with the layout from MfnGetFields. Returns True on success or
        ' when the create fails with error code 11, which the existing comment marks as the table
        ' already being there. Any other failure returns False, so the method can be run again on
        ' a database that already has the table.
        Dim stcDf() As BriraRen.BriraRen.DataFieldInfo = Nothing     'フィールド定義
        Try
            'フィールド設定
            stcDf = MfnGetFields()

            'テーブルの作成
            If (clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvUmUma, stcDf) = False) Then
                ' The error code is read from the shared database object right after TableCreate
                ' fails. Any call to that object between the two steps could replace the code. The
                ' literal 11 is cast to the library's ERR_STATUS enum so that the two values can
                ' be compared.
                If (clsDbCreate.gBriraRen.ErrCode = CType(11, BriraRen.BriraRen.ERR_STATUS)) Then
                    Return True '既にテーブル存在の場合はエラー返さない
                End If
                ' Every create failure other than the "exists" case reaches this line. The caller
                ' gets only False; the detail remains in gBriraRen.ErrCode.
                Return False
            End If

            '正常リターン
            Return True
        Catch ex As Exception
            ' Exceptions from MfnGetFields or TableCreate are not turned into False. They go to
            ' the caller, so a caller has to handle both a False result and an exception.
            Throw ex
        End Try

    End Function

    '-----------------------------------------------
    'ベースフィールドの設定処理
    '-----------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Builds the full field list for this table in the order it is stored. Both
        ' GfnJvUmUmaTable and GfnJvUmUmaTableUpdate_4X0 call it, so a change here changes the
        ' layout of new tables and of the table that the 4X0 update recreates. Each call builds
        ' and returns a new array.
        Dim stcDf() As BriraRen.BriraRen.DataFieldInfo = Nothing
        ' ReDim stcDf(227) makes 228 elements, indices 0 to 227, and each index is assigned
        ' exactly once below. To add or remove a field, change the upper bound as well as the
        ' assignments. An index that is never assigned keeps the default value of its element
        ' type. An index above 227 throws IndexOutOfRangeException, which is rethrown to the
        ' caller.
        Try
            '定義数の取得
            ReDim stcDf(227)

            ' Indices 0 to 12 are single header and identity fields. Each call passes the field
            ' name, a numeric second argument, and a key setting. Across the whole list the second
            ' arguments add up to 1609.
            stcDf(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' KettoNum at index 3 is the only field given PRIKEY_FIRST; every other field uses
            ' PRIKEY_NONE. The key therefore has this one column. GfnJvUmUmaTableTransfer_4X0 also
            ' selects on KettoNum.
            stcDf(3) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_FIRST)
            stcDf(4) = clsTbCreate.GfnSetFieldInfo("DelKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(5) = clsTbCreate.GfnSetFieldInfo("RegDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(6) = clsTbCreate.GfnSetFieldInfo("DelDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(7) = clsTbCreate.GfnSetFieldInfo("BirthDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' The three Bamei fields at indices 8 to 10 take 36, 36 and 60 in the second argument.
            ' They are the largest single entries before the breeder and owner names further down.
            stcDf(8) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(9) = clsTbCreate.GfnSetFieldInfo("BameiKana", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(10) = clsTbCreate.GfnSetFieldInfo("BameiEng", 60, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(11) = clsTbCreate.GfnSetFieldInfo("ZaikyuFlag", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' The Reserved entry at index 12 is listed in order like any other field. Removing it
            ' would shift every later index by one.
            stcDf(12) = clsTbCreate.GfnSetFieldInfo("Reserved", 19, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' Indices 13 to 16 hold four short code fields, sized 2, 1, 1 and 2. Their second
            ' arguments add 6, taking the running total from 198 to 204.
            stcDf(13) = clsTbCreate.GfnSetFieldInfo("UmaKigoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(14) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(15) = clsTbCreate.GfnSetFieldInfo("HinsyuCD", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(16) = clsTbCreate.GfnSetFieldInfo("KeiroCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' Indices 17 to 44 hold 14 alternating pairs. HansyokuNumN is at index 15+2N and
            ' BameiN at 16+2N, so pair 1 is at 17/18 and pair 14 at 43/44. Each pair adds
            ' 10+36=46, or 644 for all 14, which brings the running total to 848.
            stcDf(17) = clsTbCreate.GfnSetFieldInfo("HansyokuNum1", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(18) = clsTbCreate.GfnSetFieldInfo("Bamei1", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(19) = clsTbCreate.GfnSetFieldInfo("HansyokuNum2", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(20) = clsTbCreate.GfnSetFieldInfo("Bamei2", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(21) = clsTbCreate.GfnSetFieldInfo("HansyokuNum3", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(22) = clsTbCreate.GfnSetFieldInfo("Bamei3", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(23) = clsTbCreate.GfnSetFieldInfo("HansyokuNum4", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(24) = clsTbCreate.GfnSetFieldInfo("Bamei4", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(25) = clsTbCreate.GfnSetFieldInfo("HansyokuNum5", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(26) = clsTbCreate.GfnSetFieldInfo("Bamei5", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(27) = clsTbCreate.GfnSetFieldInfo("HansyokuNum6", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(28) = clsTbCreate.GfnSetFieldInfo("Bamei6", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(29) = clsTbCreate.GfnSetFieldInfo("HansyokuNum7", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(30) = clsTbCreate.GfnSetFieldInfo("Bamei7", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(31) = clsTbCreate.GfnSetFieldInfo("HansyokuNum8", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(32) = clsTbCreate.GfnSetFieldInfo("Bamei8", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(33) = clsTbCreate.GfnSetFieldInfo("HansyokuNum9", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(34) = clsTbCreate.GfnSetFieldInfo("Bamei9", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(35) = clsTbCreate.GfnSetFieldInfo("HansyokuNum10", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(36) = clsTbCreate.GfnSetFieldInfo("Bamei10", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(37) = clsTbCreate.GfnSetFieldInfo("HansyokuNum11", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(38) = clsTbCreate.GfnSetFieldInfo("Bamei11", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(39) = clsTbCreate.GfnSetFieldInfo("HansyokuNum12", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(40) = clsTbCreate.GfnSetFieldInfo("Bamei12", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(41) = clsTbCreate.GfnSetFieldInfo("HansyokuNum13", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(42) = clsTbCreate.GfnSetFieldInfo("Bamei13", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(43) = clsTbCreate.GfnSetFieldInfo("HansyokuNum14", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(44) = clsTbCreate.GfnSetFieldInfo("Bamei14", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' Indices 45 to 53 hold the TozaiCD code and then code/name fields. Breeder name (72)
            ' and owner name (64) take the largest second arguments in the list. The running total
            ' after index 53 is 1052.
            stcDf(45) = clsTbCreate.GfnSetFieldInfo("TozaiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(46) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode", 5, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(47) = clsTbCreate.GfnSetFieldInfo("ChokyosiRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(48) = clsTbCreate.GfnSetFieldInfo("Syotai", 20, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(49) = clsTbCreate.GfnSetFieldInfo("BreederCode", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(50) = clsTbCreate.GfnSetFieldInfo("BreederName", 72, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(51) = clsTbCreate.GfnSetFieldInfo("SanchiName", 20, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(52) = clsTbCreate.GfnSetFieldInfo("BanusiCode", 6, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(53) = clsTbCreate.GfnSetFieldInfo("BanusiName", 64, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' Six Ruikei fields at indices 54 to 59, each with 9, add 54 and bring the total to
            ' 1106. Their order here fixes their stored order, so changing it would move every
            ' later field.
            stcDf(54) = clsTbCreate.GfnSetFieldInfo("RuikeiHonsyoHeiti", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(55) = clsTbCreate.GfnSetFieldInfo("RuikeiHonsyoSyogai", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(56) = clsTbCreate.GfnSetFieldInfo("RuikeiFukaHeichi", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(57) = clsTbCreate.GfnSetFieldInfo("RuikeiFukaSyogai", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(58) = clsTbCreate.GfnSetFieldInfo("RuikeiSyutokuHeichi", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(59) = clsTbCreate.GfnSetFieldInfo("RuikeiSyutokuSyogai", 9, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' The 162 Chakukaisu fields take indices 60 to 221, with ChakukaisuK at index 59+K.
            ' For example, Chakukaisu1 is at 60, Chakukaisu100 at 159 and Chakukaisu162 at 221. At
            ' 3 each they add 486, bringing the total to 1592.
            stcDf(60) = clsTbCreate.GfnSetFieldInfo("Chakukaisu1", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(61) = clsTbCreate.GfnSetFieldInfo("Chakukaisu2", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(62) = clsTbCreate.GfnSetFieldInfo("Chakukaisu3", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(63) = clsTbCreate.GfnSetFieldInfo("Chakukaisu4", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(64) = clsTbCreate.GfnSetFieldInfo("Chakukaisu5", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(65) = clsTbCreate.GfnSetFieldInfo("Chakukaisu6", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(66) = clsTbCreate.GfnSetFieldInfo("Chakukaisu7", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(67) = clsTbCreate.GfnSetFieldInfo("Chakukaisu8", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(68) = clsTbCreate.GfnSetFieldInfo("Chakukaisu9", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(69) = clsTbCreate.GfnSetFieldInfo("Chakukaisu10", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(70) = clsTbCreate.GfnSetFieldInfo("Chakukaisu11", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(71) = clsTbCreate.GfnSetFieldInfo("Chakukaisu12", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(72) = clsTbCreate.GfnSetFieldInfo("Chakukaisu13", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(73) = clsTbCreate.GfnSetFieldInfo("Chakukaisu14", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(74) = clsTbCreate.GfnSetFieldInfo("Chakukaisu15", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(75) = clsTbCreate.GfnSetFieldInfo("Chakukaisu16", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(76) = clsTbCreate.GfnSetFieldInfo("Chakukaisu17", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(77) = clsTbCreate.GfnSetFieldInfo("Chakukaisu18", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(78) = clsTbCreate.GfnSetFieldInfo("Chakukaisu19", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(79) = clsTbCreate.GfnSetFieldInfo("Chakukaisu20", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(80) = clsTbCreate.GfnSetFieldInfo("Chakukaisu21", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(81) = clsTbCreate.GfnSetFieldInfo("Chakukaisu22", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(82) = clsTbCreate.GfnSetFieldInfo("Chakukaisu23", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(83) = clsTbCreate.GfnSetFieldInfo("Chakukaisu24", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(84) = clsTbCreate.GfnSetFieldInfo("Chakukaisu25", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(85) = clsTbCreate.GfnSetFieldInfo("Chakukaisu26", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(86) = clsTbCreate.GfnSetFieldInfo("Chakukaisu27", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(87) = clsTbCreate.GfnSetFieldInfo("Chakukaisu28", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(88) = clsTbCreate.GfnSetFieldInfo("Chakukaisu29", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(89) = clsTbCreate.GfnSetFieldInfo("Chakukaisu30", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(90) = clsTbCreate.GfnSetFieldInfo("Chakukaisu31", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(91) = clsTbCreate.GfnSetFieldInfo("Chakukaisu32", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(92) = clsTbCreate.GfnSetFieldInfo("Chakukaisu33", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(93) = clsTbCreate.GfnSetFieldInfo("Chakukaisu34", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(94) = clsTbCreate.GfnSetFieldInfo("Chakukaisu35", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(95) = clsTbCreate.GfnSetFieldInfo("Chakukaisu36", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(96) = clsTbCreate.GfnSetFieldInfo("Chakukaisu37", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(97) = clsTbCreate.GfnSetFieldInfo("Chakukaisu38", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(98) = clsTbCreate.GfnSetFieldInfo("Chakukaisu39", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(99) = clsTbCreate.GfnSetFieldInfo("Chakukaisu40", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(100) = clsTbCreate.GfnSetFieldInfo("Chakukaisu41", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(101) = clsTbCreate.GfnSetFieldInfo("Chakukaisu42", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(102) = clsTbCreate.GfnSetFieldInfo("Chakukaisu43", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(103) = clsTbCreate.GfnSetFieldInfo("Chakukaisu44", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(104) = clsTbCreate.GfnSetFieldInfo("Chakukaisu45", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(105) = clsTbCreate.GfnSetFieldInfo("Chakukaisu46", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(106) = clsTbCreate.GfnSetFieldInfo("Chakukaisu47", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(107) = clsTbCreate.GfnSetFieldInfo("Chakukaisu48", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(108) = clsTbCreate.GfnSetFieldInfo("Chakukaisu49", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(109) = clsTbCreate.GfnSetFieldInfo("Chakukaisu50", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(110) = clsTbCreate.GfnSetFieldInfo("Chakukaisu51", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(111) = clsTbCreate.GfnSetFieldInfo("Chakukaisu52", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(112) = clsTbCreate.GfnSetFieldInfo("Chakukaisu53", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(113) = clsTbCreate.GfnSetFieldInfo("Chakukaisu54", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' This midpoint checks the mapping: Chakukaisu100 sits at 59+100=159. Inserting a
            ' field anywhere above would break the 59+K relation for every Chakukaisu entry.
            stcDf(114) = clsTbCreate.GfnSetFieldInfo("Chakukaisu55", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(115) = clsTbCreate.GfnSetFieldInfo("Chakukaisu56", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(116) = clsTbCreate.GfnSetFieldInfo("Chakukaisu57", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(117) = clsTbCreate.GfnSetFieldInfo("Chakukaisu58", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(118) = clsTbCreate.GfnSetFieldInfo("Chakukaisu59", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(119) = clsTbCreate.GfnSetFieldInfo("Chakukaisu60", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(120) = clsTbCreate.GfnSetFieldInfo("Chakukaisu61", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(121) = clsTbCreate.GfnSetFieldInfo("Chakukaisu62", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(122) = clsTbCreate.GfnSetFieldInfo("Chakukaisu63", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(123) = clsTbCreate.GfnSetFieldInfo("Chakukaisu64", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(124) = clsTbCreate.GfnSetFieldInfo("Chakukaisu65", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(125) = clsTbCreate.GfnSetFieldInfo("Chakukaisu66", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(126) = clsTbCreate.GfnSetFieldInfo("Chakukaisu67", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(127) = clsTbCreate.GfnSetFieldInfo("Chakukaisu68", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(128) = clsTbCreate.GfnSetFieldInfo("Chakukaisu69", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(129) = clsTbCreate.GfnSetFieldInfo("Chakukaisu70", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(130) = clsTbCreate.GfnSetFieldInfo("Chakukaisu71", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(131) = clsTbCreate.GfnSetFieldInfo("Chakukaisu72", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(132) = clsTbCreate.GfnSetFieldInfo("Chakukaisu73", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(133) = clsTbCreate.GfnSetFieldInfo("Chakukaisu74", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(134) = clsTbCreate.GfnSetFieldInfo("Chakukaisu75", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(135) = clsTbCreate.GfnSetFieldInfo("Chakukaisu76", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(136) = clsTbCreate.GfnSetFieldInfo("Chakukaisu77", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(137) = clsTbCreate.GfnSetFieldInfo("Chakukaisu78", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(138) = clsTbCreate.GfnSetFieldInfo("Chakukaisu79", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(139) = clsTbCreate.GfnSetFieldInfo("Chakukaisu80", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(140) = clsTbCreate.GfnSetFieldInfo("Chakukaisu81", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(141) = clsTbCreate.GfnSetFieldInfo("Chakukaisu82", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(142) = clsTbCreate.GfnSetFieldInfo("Chakukaisu83", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(143) = clsTbCreate.GfnSetFieldInfo("Chakukaisu84", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(144) = clsTbCreate.GfnSetFieldInfo("Chakukaisu85", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(145) = clsTbCreate.GfnSetFieldInfo("Chakukaisu86", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(146) = clsTbCreate.GfnSetFieldInfo("Chakukaisu87", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(147) = clsTbCreate.GfnSetFieldInfo("Chakukaisu88", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(148) = clsTbCreate.GfnSetFieldInfo("Chakukaisu89", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(149) = clsTbCreate.GfnSetFieldInfo("Chakukaisu90", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(150) = clsTbCreate.GfnSetFieldInfo("Chakukaisu91", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(151) = clsTbCreate.GfnSetFieldInfo("Chakukaisu92", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(152) = clsTbCreate.GfnSetFieldInfo("Chakukaisu93", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(153) = clsTbCreate.GfnSetFieldInfo("Chakukaisu94", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(154) = clsTbCreate.GfnSetFieldInfo("Chakukaisu95", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(155) = clsTbCreate.GfnSetFieldInfo("Chakukaisu96", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(156) = clsTbCreate.GfnSetFieldInfo("Chakukaisu97", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(157) = clsTbCreate.GfnSetFieldInfo("Chakukaisu98", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(158) = clsTbCreate.GfnSetFieldInfo("Chakukaisu99", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(159) = clsTbCreate.GfnSetFieldInfo("Chakukaisu100", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(160) = clsTbCreate.GfnSetFieldInfo("Chakukaisu101", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(161) = clsTbCreate.GfnSetFieldInfo("Chakukaisu102", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(162) = clsTbCreate.GfnSetFieldInfo("Chakukaisu103", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(163) = clsTbCreate.GfnSetFieldInfo("Chakukaisu104", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(164) = clsTbCreate.GfnSetFieldInfo("Chakukaisu105", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(165) = clsTbCreate.GfnSetFieldInfo("Chakukaisu106", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(166) = clsTbCreate.GfnSetFieldInfo("Chakukaisu107", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(167) = clsTbCreate.GfnSetFieldInfo("Chakukaisu108", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(168) = clsTbCreate.GfnSetFieldInfo("Chakukaisu109", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(169) = clsTbCreate.GfnSetFieldInfo("Chakukaisu110", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(170) = clsTbCreate.GfnSetFieldInfo("Chakukaisu111", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(171) = clsTbCreate.GfnSetFieldInfo("Chakukaisu112", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(172) = clsTbCreate.GfnSetFieldInfo("Chakukaisu113", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(173) = clsTbCreate.GfnSetFieldInfo("Chakukaisu114", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(174) = clsTbCreate.GfnSetFieldInfo("Chakukaisu115", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(175) = clsTbCreate.GfnSetFieldInfo("Chakukaisu116", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' Chakukaisu162 at index 221 is the last of the block. The four Kyakusitu fields
            ' follow directly.
            stcDf(176) = clsTbCreate.GfnSetFieldInfo("Chakukaisu117", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(177) = clsTbCreate.GfnSetFieldInfo("Chakukaisu118", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(178) = clsTbCreate.GfnSetFieldInfo("Chakukaisu119", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(179) = clsTbCreate.GfnSetFieldInfo("Chakukaisu120", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(180) = clsTbCreate.GfnSetFieldInfo("Chakukaisu121", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(181) = clsTbCreate.GfnSetFieldInfo("Chakukaisu122", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(182) = clsTbCreate.GfnSetFieldInfo("Chakukaisu123", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(183) = clsTbCreate.GfnSetFieldInfo("Chakukaisu124", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(184) = clsTbCreate.GfnSetFieldInfo("Chakukaisu125", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(185) = clsTbCreate.GfnSetFieldInfo("Chakukaisu126", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(186) = clsTbCreate.GfnSetFieldInfo("Chakukaisu127", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(187) = clsTbCreate.GfnSetFieldInfo("Chakukaisu128", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(188) = clsTbCreate.GfnSetFieldInfo("Chakukaisu129", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(189) = clsTbCreate.GfnSetFieldInfo("Chakukaisu130", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(190) = clsTbCreate.GfnSetFieldInfo("Chakukaisu131", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(191) = clsTbCreate.GfnSetFieldInfo("Chakukaisu132", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(192) = clsTbCreate.GfnSetFieldInfo("Chakukaisu133", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(193) = clsTbCreate.GfnSetFieldInfo("Chakukaisu134", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(194) = clsTbCreate.GfnSetFieldInfo("Chakukaisu135", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(195) = clsTbCreate.GfnSetFieldInfo("Chakukaisu136", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(196) = clsTbCreate.GfnSetFieldInfo("Chakukaisu137", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(197) = clsTbCreate.GfnSetFieldInfo("Chakukaisu138", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(198) = clsTbCreate.GfnSetFieldInfo("Chakukaisu139", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(199) = clsTbCreate.GfnSetFieldInfo("Chakukaisu140", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(200) = clsTbCreate.GfnSetFieldInfo("Chakukaisu141", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(201) = clsTbCreate.GfnSetFieldInfo("Chakukaisu142", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(202) = clsTbCreate.GfnSetFieldInfo("Chakukaisu143", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(203) = clsTbCreate.GfnSetFieldInfo("Chakukaisu144", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(204) = clsTbCreate.GfnSetFieldInfo("Chakukaisu145", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(205) = clsTbCreate.GfnSetFieldInfo("Chakukaisu146", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(206) = clsTbCreate.GfnSetFieldInfo("Chakukaisu147", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(207) = clsTbCreate.GfnSetFieldInfo("Chakukaisu148", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(208) = clsTbCreate.GfnSetFieldInfo("Chakukaisu149", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(209) = clsTbCreate.GfnSetFieldInfo("Chakukaisu150", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(210) = clsTbCreate.GfnSetFieldInfo("Chakukaisu151", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(211) = clsTbCreate.GfnSetFieldInfo("Chakukaisu152", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(212) = clsTbCreate.GfnSetFieldInfo("Chakukaisu153", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(213) = clsTbCreate.GfnSetFieldInfo("Chakukaisu154", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(214) = clsTbCreate.GfnSetFieldInfo("Chakukaisu155", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(215) = clsTbCreate.GfnSetFieldInfo("Chakukaisu156", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(216) = clsTbCreate.GfnSetFieldInfo("Chakukaisu157", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(217) = clsTbCreate.GfnSetFieldInfo("Chakukaisu158", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(218) = clsTbCreate.GfnSetFieldInfo("Chakukaisu159", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(219) = clsTbCreate.GfnSetFieldInfo("Chakukaisu160", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(220) = clsTbCreate.GfnSetFieldInfo("Chakukaisu161", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(221) = clsTbCreate.GfnSetFieldInfo("Chakukaisu162", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' KyakusituJ is at index 221+J, so indices 222 to 225 hold Kyakusitu1 to Kyakusitu4.
            ' At 3 each they add 12, bringing the total to 1604.
            stcDf(222) = clsTbCreate.GfnSetFieldInfo("Kyakusitu1", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(223) = clsTbCreate.GfnSetFieldInfo("Kyakusitu2", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(224) = clsTbCreate.GfnSetFieldInfo("Kyakusitu3", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            stcDf(225) = clsTbCreate.GfnSetFieldInfo("Kyakusitu4", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' RaceCount at index 226 adds 3, bringing the total to 1607.
            stcDf(226) = clsTbCreate.GfnSetFieldInfo("RaceCount", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)
            ' The crlf entry fills index 227, the last slot from the ReDim. Its 2 brings the total
            ' of all second arguments to 1609. A new field placed after it would also need the
            ' upper bound raised to 228.
            stcDf(227) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIKEY_NONE)

            ' The array is returned without any further check. Every index from 0 to 227 has been
            ' assigned above.
            Return stcDf
        Catch ex As Exception
            ' A failure in any GfnSetFieldInfo call ends the whole build and goes to the caller.
            ' No partial array is returned.
            Throw ex
        End Try
    End Function

   '4.X用に JV_UM_UMA テーブルの作成
    Public Shared Function GfnJvUmUmaTableUpdate_4X0() As Boolean

        ' The first of the two 4X0 steps. It moves the current table to the backup name, then
        ' creates the main name again with the current MfnGetFields layout. Unlike
        ' GfnJvUmUmaTable, it does not accept the "already exists" error code: any create failure
        ' returns False.
        Dim stcDf() As BriraRen.BriraRen.DataFieldInfo = Nothing        'フィールド定義
        ' The move must come before the create: the main name has to be free before TableCreate
        ' can reuse it, and the old rows stay readable under the backup name for the Transfer
        ' step.
        Try
            'テーブル名称変更
            If (clsJvCommon.gfnTableMove(gstrTNM_JvUmUma, gstrTNM_BkupJvUmUma) = False) Then
                ' If the move fails, the method stops before any table is created, and the main
                ' name is left as the move left it.
                Return False
            End If

            'フィールド設定
            stcDf = MfnGetFields()

            'テーブルの作成
            If (clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvUmUma, stcDf) = False) Then
                ' If the create fails after a successful move, the old rows exist only under the
                ' backup name and the main name has no table. A caller that retries this method
                ' would then try to move a missing table.
                Return False
            End If

            ' True means both the move and the create succeeded, and the Transfer step can run.
            Return True
        Catch ex As Exception
            ' Exceptions from the move or the create go to the caller, as in the other methods.
            Throw ex
        Finally
        End Try
    End Function

    '4.X用に JV_UM_UMA テーブルへデータ移送
    Public Shared Function GfnJvUmUmaTableTransfer_4X0() As Boolean

        ' The second 4X0 step. It copies rows from the backup table into the newly created main
        ' table by calling clsJvCommon.GfnJvTableTransfer_4X0. It reads the backup name as its
        ' source, so it depends on the table that GfnJvUmUmaTableUpdate_4X0 leaves there.
        Dim stcSelect() As BriraRen.BriraRen.SelectInfo = Nothing
        ' A new instance of the JV_UM_UMA structure from JVLink_Stluct_4X0. It is handed to the
        ' transfer routine and not used anywhere else in this method.
        Dim stcTmp_4X1 As New JVLink_Stluct_4X0.JV_UM_UMA

        Try
            '転送元テーブル項目の設定
            ReDim stcSelect(0)
            ' KettoNum, the only primary-key field in MfnGetFields, is the one select entry. Its
            ' second argument is an empty string.
            stcSelect(0) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            ' The same one-entry select array is passed for both the source (backup) and the
            ' destination (main) table. The other literal arguments, including 1577, are passed
            ' unchanged to the shared transfer routine.
            If (clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvUmUma, stcSelect, gstrTNM_JvUmUma, stcSelect, stcTmp_4X1, 1577, True, "", True) = False) Then
                ' Any False from the transfer routine is passed on unchanged. The backup table is
                ' left as it was.
                Return False
            End If

            ' True means the shared routine reported success for the copy from the backup name to
            ' the main name.
            Return True
        Catch ex As Exception
            ' Exceptions from the transfer routine go to the caller. The empty Finally block runs
            ' no cleanup.
            Throw ex
        Finally
        End Try
    End Function

End Class
