''' <summary>
''' All members are Shared. For a new database only GfnHaraiModoshiTable is needed. For an upgrade,
''' GfnHaraiModoshiTableUpdate_4X0 must run before GfnHaraiModoshiTableTransfer_4X0, because the
''' transfer reads from the table that the update has just renamed.
''' </summary>
Public Class clsJV_HR_PAY
    'V2.0.0

    Public Shared gstrTNM_JvHrPay As String = "JV_HR_PAY"
    ''' <summary>
    ''' The upgrade moves the current JV_HR_PAY contents under this name, and the transfer reads
    ''' them back from here into the rebuilt JV_HR_PAY.
    ''' </summary>
    Public Shared gstrTNM_BkupJvHrPay As String = "JV4X0_HR_PAY"

    ''' <summary>
    ''' 払戻テーブルを作成します。
    ''' </summary>
    ''' <returns>処理の成否</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHaraiModoshiTable() As Boolean
        ' Filled by MfnGetFields, so this table and the table rebuilt during the upgrade share one
        ' field definition.
        Dim agFieldInf() As BriraRen.BriraRen.DataFieldInfo = Nothing 'フィールド配列

        ' Callers get one of three outcomes. True means the table was created now or already
        ' existed. False means TableCreate failed with any error code other than ERR_TABLE_EXIST.
        ' An exception means something was thrown while the field list was built or the table was
        ' created.
        Try

            'フィールド情報の設定
            agFieldInf = MfnGetFields()

            'テーブル作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHrPay, agFieldInf) = False Then
                'Tableが存在していたらスルー
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' An existing table counts as success whatever its layout, so this call can
                    ' run on every start. Changing the layout of a table that already exists is
                    ' left to GfnHaraiModoshiTableUpdate_4X0.
                    Return True
                End If

                ' Any other create error is reported through the return value rather than thrown,
                ' so callers must check it.
                Return False
            End If

            ' This line is reached only when TableCreate returned True, so JV_HR_PAY was just
            ' created with the 200 fields built by MfnGetFields.
            Return True

        Catch exp As Exception
            ' Caught exceptions are thrown again and never turned into False, so a caller must
            ' both test the return value and handle exceptions.
            Throw exp
        End Try
    End Function

    ''' <summary>テーブルのフィールドを設定します。</summary>
    ''' <returns>フィールド配列</returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' The array starts as Nothing and only gets entries after the ReDim below. If any
        ' GfnSetFieldInfo call throws, no partly filled array is returned; the exception leaves
        ' through the Catch instead.
        Dim agFieldInf() As BriraRen.BriraRen.DataFieldInfo = Nothing 'フィールド配列

        ' Each entry comes from clsTbCreate.GfnSetFieldInfo, which takes a field name, a character
        ' width and a primary-key flag. The array order is the order TableCreate receives in both
        ' the create path and the upgrade path.
        Try

            ' Bound 199 gives 200 entries, indexes 0 to 199, and every index below is assigned.
            ' Adding or removing a field means changing this bound and shifting every later index,
            ' including crlf at 199.
            ReDim agFieldInf(199)
            'レコード特定情報          String[2]
            agFieldInf(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            'データ区分              String[1]
            agFieldInf(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            'データ作成年月日         String[8]
            agFieldInf(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '↓PRIMARY_KEY
            '開催年                  String[4]
            agFieldInf(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            '開催月日                String[4]
            agFieldInf(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            '競馬場コード            String[2]
            agFieldInf(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            '回次                    String[2]
            agFieldInf(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            '日次                    String[2]
            agFieldInf(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            'レース番号              String[2]
            agFieldInf(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_ON)
            '↑PRIMARY_KEY


            '登録頭数                 String[2]
            agFieldInf(9) = clsTbCreate.GfnSetFieldInfo("TorokuTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '出走頭数                   String[2]
            agFieldInf(10) = clsTbCreate.GfnSetFieldInfo("SyussoTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '不成立レースフラグ          ×9
            agFieldInf(11) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' The three flag groups each hold 9 one-character fields at indexes 11-19, 20-28 and
            ' 29-37, numbered 1 to 9 in the same order in every group.
            agFieldInf(12) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' FuseirituFlag n sits at index 10 + n, so FuseirituFlag3 is at 13. Counting widths in
            ' array order, the first flag group starts at record offset 31, after 11 header, 16
            ' key and 4 head-count characters.
            agFieldInf(13) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(14) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(15) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' FuseirituFlag6 at index 16 covers record offset 36 by width count (31 + 5).
            agFieldInf(16) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(17) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(18) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' FuseirituFlag9 at index 19 closes the first group at offset 39. The next group
            ' starts directly at index 20, with no gap.
            agFieldInf(19) = clsTbCreate.GfnSetFieldInfo("FuseirituFlag9", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '特払いフラグ               ×9
            agFieldInf(20) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' TokubaraiFlag n sits at index 19 + n, so TokubaraiFlag2 is at 21. By width count
            ' this group covers offsets 40 to 48.
            agFieldInf(21) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(22) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(23) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(24) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' TokubaraiFlag6 at index 25 shows the same pattern: 19 + 6 = 25.
            agFieldInf(25) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(26) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(27) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' TokubaraiFlag9 at index 28 ends the second group. The third group starts at 29,
            ' which is 28 + 1 for HenkanFlag1.
            agFieldInf(28) = clsTbCreate.GfnSetFieldInfo("TokubaraiFlag9", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '返還フラグ                 ×9
            agFieldInf(29) = clsTbCreate.GfnSetFieldInfo("HenkanFlag1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanFlag n sits at index 28 + n, so HenkanFlag2 is at 30. By width count the group
            ' covers offsets 49 to 57, and the 27 flag characters end there.
            agFieldInf(30) = clsTbCreate.GfnSetFieldInfo("HenkanFlag2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(31) = clsTbCreate.GfnSetFieldInfo("HenkanFlag3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(32) = clsTbCreate.GfnSetFieldInfo("HenkanFlag4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(33) = clsTbCreate.GfnSetFieldInfo("HenkanFlag5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanFlag6 is at index 34 (28 + 6).
            agFieldInf(34) = clsTbCreate.GfnSetFieldInfo("HenkanFlag6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(35) = clsTbCreate.GfnSetFieldInfo("HenkanFlag7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(36) = clsTbCreate.GfnSetFieldInfo("HenkanFlag8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanFlag9 at index 37 is the last flag. The first HenkanUma follows immediately at
            ' 38.
            agFieldInf(37) = clsTbCreate.GfnSetFieldInfo("HenkanFlag9", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '返還馬番情報               ×28
            agFieldInf(38) = clsTbCreate.GfnSetFieldInfo("HenkanUma1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' The 28 HenkanUma fields take indexes 38 to 65, and are followed by 8 HenkanWaku at
            ' 66-73 and 8 HenkanDoWaku at 74-81. All of them are one character wide.
            agFieldInf(39) = clsTbCreate.GfnSetFieldInfo("HenkanUma2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanUma n sits at index 37 + n, so HenkanUma3 is at 40. By width count the 28
            ' one-character fields start at record offset 58, right after the flags that end at
            ' 57.
            agFieldInf(40) = clsTbCreate.GfnSetFieldInfo("HenkanUma3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(41) = clsTbCreate.GfnSetFieldInfo("HenkanUma4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(42) = clsTbCreate.GfnSetFieldInfo("HenkanUma5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(43) = clsTbCreate.GfnSetFieldInfo("HenkanUma6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(44) = clsTbCreate.GfnSetFieldInfo("HenkanUma7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(45) = clsTbCreate.GfnSetFieldInfo("HenkanUma8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanUma9 is at index 46 (37 + 9) and record offset 66 by width count (58 + 8).
            agFieldInf(46) = clsTbCreate.GfnSetFieldInfo("HenkanUma9", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(47) = clsTbCreate.GfnSetFieldInfo("HenkanUma10", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(48) = clsTbCreate.GfnSetFieldInfo("HenkanUma11", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(49) = clsTbCreate.GfnSetFieldInfo("HenkanUma12", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(50) = clsTbCreate.GfnSetFieldInfo("HenkanUma13", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(51) = clsTbCreate.GfnSetFieldInfo("HenkanUma14", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(52) = clsTbCreate.GfnSetFieldInfo("HenkanUma15", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(53) = clsTbCreate.GfnSetFieldInfo("HenkanUma16", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(54) = clsTbCreate.GfnSetFieldInfo("HenkanUma17", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanUma18 is at index 55 and record offset 75 (58 + 17).
            agFieldInf(55) = clsTbCreate.GfnSetFieldInfo("HenkanUma18", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(56) = clsTbCreate.GfnSetFieldInfo("HenkanUma19", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(57) = clsTbCreate.GfnSetFieldInfo("HenkanUma20", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(58) = clsTbCreate.GfnSetFieldInfo("HenkanUma21", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(59) = clsTbCreate.GfnSetFieldInfo("HenkanUma22", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(60) = clsTbCreate.GfnSetFieldInfo("HenkanUma23", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(61) = clsTbCreate.GfnSetFieldInfo("HenkanUma24", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(62) = clsTbCreate.GfnSetFieldInfo("HenkanUma25", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(63) = clsTbCreate.GfnSetFieldInfo("HenkanUma26", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(64) = clsTbCreate.GfnSetFieldInfo("HenkanUma27", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanUma28 at index 65 is the last of its group, at record offset 85. Adding a 29th
            ' field would push HenkanWaku1 off index 66 and shift every later index.
            agFieldInf(65) = clsTbCreate.GfnSetFieldInfo("HenkanUma28", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '返還枠番情報               ×8
            agFieldInf(66) = clsTbCreate.GfnSetFieldInfo("HenkanWaku1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanWaku n sits at index 65 + n, so HenkanWaku2 is at 67. By width count the eight
            ' fields cover record offsets 86 to 93.
            agFieldInf(67) = clsTbCreate.GfnSetFieldInfo("HenkanWaku2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(68) = clsTbCreate.GfnSetFieldInfo("HenkanWaku3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(69) = clsTbCreate.GfnSetFieldInfo("HenkanWaku4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(70) = clsTbCreate.GfnSetFieldInfo("HenkanWaku5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(71) = clsTbCreate.GfnSetFieldInfo("HenkanWaku6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(72) = clsTbCreate.GfnSetFieldInfo("HenkanWaku7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanWaku8 at index 73 ends this group. The HenkanDoWaku group continues at 74.
            agFieldInf(73) = clsTbCreate.GfnSetFieldInfo("HenkanWaku8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '返還同枠情報                ×8
            agFieldInf(74) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku1", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanDoWaku n sits at index 73 + n. Its eight characters cover offsets 94 to 101,
            ' so everything before the payout slots totals 102 characters: 11 + 16 + 4 + 27 + 44.
            agFieldInf(75) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku2", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(76) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku3", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(77) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku4", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(78) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku5", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(79) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku6", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(80) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku7", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' HenkanDoWaku8 at index 81 is the last one-character field before the payout triples
            ' that begin at 82.
            agFieldInf(81) = clsTbCreate.GfnSetFieldInfo("HenkanDoWaku8", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '単勝・複勝払戻データ
            '馬番                  String[2]
            agFieldInf(82) = clsTbCreate.GfnSetFieldInfo("Umaban1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '払戻金                String[9]
            agFieldInf(83) = clsTbCreate.GfnSetFieldInfo("Pay1", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            '人気順                String[2]
            agFieldInf(84) = clsTbCreate.GfnSetFieldInfo("Ninki1", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slots 1 to 11 repeat as Umaban, Pay, Ninki triples with widths 2, 9 and 2. Slot n
            ' sits at index 82 + 3 * (n - 1), so slot 11 starts at 82 + 30 = 112.
            agFieldInf(85) = clsTbCreate.GfnSetFieldInfo("Umaban2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Each slot from 1 to 11 is 2 + 9 + 2 = 13 characters wide. By width count slot n
            ' starts at offset 102 + 13 * (n - 1), so slot 2 starts at 115.
            agFieldInf(86) = clsTbCreate.GfnSetFieldInfo("Pay2", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(87) = clsTbCreate.GfnSetFieldInfo("Ninki2", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(88) = clsTbCreate.GfnSetFieldInfo("Umaban3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(89) = clsTbCreate.GfnSetFieldInfo("Pay3", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(90) = clsTbCreate.GfnSetFieldInfo("Ninki3", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(91) = clsTbCreate.GfnSetFieldInfo("Umaban4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 4 starts at index 82 + 9 = 91 and at record offset 102 + 39 = 141.
            agFieldInf(92) = clsTbCreate.GfnSetFieldInfo("Pay4", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(93) = clsTbCreate.GfnSetFieldInfo("Ninki4", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(94) = clsTbCreate.GfnSetFieldInfo("Umaban5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(95) = clsTbCreate.GfnSetFieldInfo("Pay5", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(96) = clsTbCreate.GfnSetFieldInfo("Ninki5", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(97) = clsTbCreate.GfnSetFieldInfo("Umaban6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(98) = clsTbCreate.GfnSetFieldInfo("Pay6", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(99) = clsTbCreate.GfnSetFieldInfo("Ninki6", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 7 starts at index 82 + 18 = 100 and at offset 102 + 78 = 180.
            agFieldInf(100) = clsTbCreate.GfnSetFieldInfo("Umaban7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(101) = clsTbCreate.GfnSetFieldInfo("Pay7", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(102) = clsTbCreate.GfnSetFieldInfo("Ninki7", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(103) = clsTbCreate.GfnSetFieldInfo("Umaban8", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(104) = clsTbCreate.GfnSetFieldInfo("Pay8", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(105) = clsTbCreate.GfnSetFieldInfo("Ninki8", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 9 starts at index 106 and at offset 102 + 104 = 206.
            agFieldInf(106) = clsTbCreate.GfnSetFieldInfo("Umaban9", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(107) = clsTbCreate.GfnSetFieldInfo("Pay9", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(108) = clsTbCreate.GfnSetFieldInfo("Ninki9", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(109) = clsTbCreate.GfnSetFieldInfo("Umaban10", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(110) = clsTbCreate.GfnSetFieldInfo("Pay10", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(111) = clsTbCreate.GfnSetFieldInfo("Ninki10", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Umaban11 at index 112 is the last 2-wide number field. Slot 11 covers offsets 232 to
            ' 244, so slots 1 to 11 use 11 * 13 = 143 characters and the next slot starts at
            ' offset 245.
            agFieldInf(112) = clsTbCreate.GfnSetFieldInfo("Umaban11", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(113) = clsTbCreate.GfnSetFieldInfo("Pay11", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(114) = clsTbCreate.GfnSetFieldInfo("Ninki11", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '組番                      String[4]
            agFieldInf(115) = clsTbCreate.GfnSetFieldInfo("Kumi12", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' From slot 12 on, each slot is a Kumi, Pay, Ninki triple with slot n at index 115 + 3
            ' * (n - 12); for example slot 39 starts at 115 + 81 = 196. Slots 12 to 30 use widths
            ' 4, 9 and 3.
            agFieldInf(116) = clsTbCreate.GfnSetFieldInfo("Pay12", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Ninki12 is 3 wide, one more than Ninki1 to Ninki11. Copying a triple from slots 1 to
            ' 11 to make a new combination slot would therefore also change the Ninki width.
            agFieldInf(117) = clsTbCreate.GfnSetFieldInfo("Ninki12", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Each slot from 12 to 30 is 4 + 9 + 3 = 16 characters wide. By width count slot n
            ' starts at offset 245 + 16 * (n - 12), so slot 13 starts at 261.
            agFieldInf(118) = clsTbCreate.GfnSetFieldInfo("Kumi13", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(119) = clsTbCreate.GfnSetFieldInfo("Pay13", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(120) = clsTbCreate.GfnSetFieldInfo("Ninki13", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(121) = clsTbCreate.GfnSetFieldInfo("Kumi14", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(122) = clsTbCreate.GfnSetFieldInfo("Pay14", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 14 starts at index 115 + 6 = 121 and at offset 245 + 32 = 277.
            agFieldInf(123) = clsTbCreate.GfnSetFieldInfo("Ninki14", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(124) = clsTbCreate.GfnSetFieldInfo("Kumi15", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(125) = clsTbCreate.GfnSetFieldInfo("Pay15", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(126) = clsTbCreate.GfnSetFieldInfo("Ninki15", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 16 starts at index 127 and at offset 245 + 64 = 309.
            agFieldInf(127) = clsTbCreate.GfnSetFieldInfo("Kumi16", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(128) = clsTbCreate.GfnSetFieldInfo("Pay16", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(129) = clsTbCreate.GfnSetFieldInfo("Ninki16", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(130) = clsTbCreate.GfnSetFieldInfo("Kumi17", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(131) = clsTbCreate.GfnSetFieldInfo("Pay17", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(132) = clsTbCreate.GfnSetFieldInfo("Ninki17", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(133) = clsTbCreate.GfnSetFieldInfo("Kumi18", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(134) = clsTbCreate.GfnSetFieldInfo("Pay18", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(135) = clsTbCreate.GfnSetFieldInfo("Ninki18", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 19 starts at index 115 + 21 = 136 and at offset 245 + 112 = 357.
            agFieldInf(136) = clsTbCreate.GfnSetFieldInfo("Kumi19", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(137) = clsTbCreate.GfnSetFieldInfo("Pay19", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(138) = clsTbCreate.GfnSetFieldInfo("Ninki19", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(139) = clsTbCreate.GfnSetFieldInfo("Kumi20", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(140) = clsTbCreate.GfnSetFieldInfo("Pay20", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(141) = clsTbCreate.GfnSetFieldInfo("Ninki20", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 21 starts at index 142 and at offset 245 + 144 = 389.
            agFieldInf(142) = clsTbCreate.GfnSetFieldInfo("Kumi21", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(143) = clsTbCreate.GfnSetFieldInfo("Pay21", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(144) = clsTbCreate.GfnSetFieldInfo("Ninki21", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(145) = clsTbCreate.GfnSetFieldInfo("Kumi22", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(146) = clsTbCreate.GfnSetFieldInfo("Pay22", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(147) = clsTbCreate.GfnSetFieldInfo("Ninki22", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 23 starts at index 148 and at offset 245 + 176 = 421.
            agFieldInf(148) = clsTbCreate.GfnSetFieldInfo("Kumi23", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(149) = clsTbCreate.GfnSetFieldInfo("Pay23", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(150) = clsTbCreate.GfnSetFieldInfo("Ninki23", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(151) = clsTbCreate.GfnSetFieldInfo("Kumi24", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(152) = clsTbCreate.GfnSetFieldInfo("Pay24", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 24 ends at index 153; its Ninki24 field covers offsets 434 to 436 (245 + 192 +
            ' 4 + 9 = 450 is where slot 25 begins).
            agFieldInf(153) = clsTbCreate.GfnSetFieldInfo("Ninki24", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(154) = clsTbCreate.GfnSetFieldInfo("Kumi25", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(155) = clsTbCreate.GfnSetFieldInfo("Pay25", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(156) = clsTbCreate.GfnSetFieldInfo("Ninki25", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 26 starts at index 115 + 42 = 157 and at offset 245 + 224 = 469.
            agFieldInf(157) = clsTbCreate.GfnSetFieldInfo("Kumi26", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(158) = clsTbCreate.GfnSetFieldInfo("Pay26", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(159) = clsTbCreate.GfnSetFieldInfo("Ninki26", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(160) = clsTbCreate.GfnSetFieldInfo("Kumi27", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(161) = clsTbCreate.GfnSetFieldInfo("Pay27", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(162) = clsTbCreate.GfnSetFieldInfo("Ninki27", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(163) = clsTbCreate.GfnSetFieldInfo("Kumi28", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(164) = clsTbCreate.GfnSetFieldInfo("Pay28", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Ninki28 at index 165 ends slot 28. That slot spans offsets 501 to 516 by width
            ' count.
            agFieldInf(165) = clsTbCreate.GfnSetFieldInfo("Ninki28", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(166) = clsTbCreate.GfnSetFieldInfo("Kumi29", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(167) = clsTbCreate.GfnSetFieldInfo("Pay29", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(168) = clsTbCreate.GfnSetFieldInfo("Ninki29", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Kumi30 at index 169 is the last 4-wide Kumi. Slot 30 spans offsets 533 to 548, so
            ' slots 12 to 30 use 19 * 16 = 304 characters.
            agFieldInf(169) = clsTbCreate.GfnSetFieldInfo("Kumi30", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(170) = clsTbCreate.GfnSetFieldInfo("Pay30", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(171) = clsTbCreate.GfnSetFieldInfo("Ninki30", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '組番                      String[6]
            agFieldInf(172) = clsTbCreate.GfnSetFieldInfo("Kumi31", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 31 is 6 + 9 + 3 = 18 characters wide, and by width count it starts at offset
            ' 549, right after slot 30.
            agFieldInf(173) = clsTbCreate.GfnSetFieldInfo("Pay31", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(174) = clsTbCreate.GfnSetFieldInfo("Ninki31", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slots 31 to 39 widen Kumi to 6; Pay stays 9 wide throughout.
            agFieldInf(175) = clsTbCreate.GfnSetFieldInfo("Kumi32", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 32 starts at index 175 and at offset 549 + 18 = 567.
            agFieldInf(176) = clsTbCreate.GfnSetFieldInfo("Pay32", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(177) = clsTbCreate.GfnSetFieldInfo("Ninki32", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 33 covers indexes 178 to 180 and offsets 585 to 602. Slots 31 to 33 together
            ' use 3 * 18 = 54 characters.
            agFieldInf(178) = clsTbCreate.GfnSetFieldInfo("Kumi33", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(179) = clsTbCreate.GfnSetFieldInfo("Pay33", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(180) = clsTbCreate.GfnSetFieldInfo("Ninki33", 3, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 34 starts at index 181 and at offset 603. It is the first slot where all three
            ' widths are 6, 9 and 4.
            agFieldInf(181) = clsTbCreate.GfnSetFieldInfo("Kumi34", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(182) = clsTbCreate.GfnSetFieldInfo("Pay34", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' The Ninki width rises to 4 only from slot 34, so Kumi31-33 keep the 3-wide Ninki of
            ' the earlier combination slots even though their Kumi is already 6 wide. Copying a
            ' block across this boundary without checking widths changes the layout.
            agFieldInf(183) = clsTbCreate.GfnSetFieldInfo("Ninki34", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' From slot 34 on, each slot is 6 + 9 + 4 = 19 characters wide. Slot n starts at
            ' offset 603 + 19 * (n - 34), so slot 35 starts at 622.
            agFieldInf(184) = clsTbCreate.GfnSetFieldInfo("Kumi35", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(185) = clsTbCreate.GfnSetFieldInfo("Pay35", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(186) = clsTbCreate.GfnSetFieldInfo("Ninki35", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(187) = clsTbCreate.GfnSetFieldInfo("Kumi36", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(188) = clsTbCreate.GfnSetFieldInfo("Pay36", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Ninki36 at index 189 ends slot 36, which spans offsets 641 to 659.
            agFieldInf(189) = clsTbCreate.GfnSetFieldInfo("Ninki36", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            agFieldInf(190) = clsTbCreate.GfnSetFieldInfo("Kumi37", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(191) = clsTbCreate.GfnSetFieldInfo("Pay37", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(192) = clsTbCreate.GfnSetFieldInfo("Ninki37", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            ' Slot 38 starts at index 193 and at offset 603 + 76 = 679.
            agFieldInf(193) = clsTbCreate.GfnSetFieldInfo("Kumi38", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(194) = clsTbCreate.GfnSetFieldInfo("Pay38", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(195) = clsTbCreate.GfnSetFieldInfo("Ninki38", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' Slot 39 covers indexes 196 to 198 and offsets 698 to 716. It is the last data slot;
            ' crlf takes offsets 717 and 718.
            agFieldInf(196) = clsTbCreate.GfnSetFieldInfo("Kumi39", 6, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(197) = clsTbCreate.GfnSetFieldInfo("Pay39", 9, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)
            agFieldInf(198) = clsTbCreate.GfnSetFieldInfo("Ninki39", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            '改行                    String[2]
            agFieldInf(199) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF)

            ' The returned array is built fresh on each call, so the create and update paths
            ' always get identical field lists.
            Return agFieldInf

        Catch exp As Exception
            ' A failure inside any GfnSetFieldInfo call reaches whichever public method called
            ' this one, and that method rethrows it again.
            Throw exp

        End Try

    End Function

    ''' <summary>テーブルを更新します。既存のデータは移行します。</summary>
    ''' <returns>処理の成否</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHaraiModoshiTableUpdate_4X0() As Boolean
        ' The array is filled from the same MfnGetFields, and only after the rename. The rebuilt
        ' table therefore matches what GfnHaraiModoshiTable would create.
        Dim agFieldInf() As BriraRen.BriraRen.DataFieldInfo = Nothing 'フィールド配列

        ' The rename must come first so that the name JV_HR_PAY is free. Creating first would fail
        ' with ERR_TABLE_EXIST, and this method does not treat that code as success. If the rename
        ' returns False, the method makes no further change.
        Try

            'APDBのテーブル名を変更(こちらにJVのデータが入っている)
            If clsJvCommon.gfnTableMove(gstrTNM_JvHrPay, gstrTNM_BkupJvHrPay) = False Then Return False

            'フィールド情報の設定
            agFieldInf = MfnGetFields()

            'テーブル作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHrPay, agFieldInf) = False Then Return False

            ' True means the old rows now sit under gstrTNM_BkupJvHrPay and a newly created
            ' JV_HR_PAY exists with the current layout. The rows are copied back only when
            ' GfnHaraiModoshiTableTransfer_4X0 runs. If the create failed instead, False is
            ' returned with the data still under the backup name; this method does not rename it
            ' back.
            Return True

        Catch exp As Exception
            ' Exceptions from the rename or the create are rethrown. The empty Finally undoes
            ' nothing, so a rename that finished before the exception stays in effect.
            Throw exp

        Finally

        End Try
    End Function

    ''' <summary>データを移行します。</summary>
    ''' <returns>処理の成否</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHaraiModoshiTableTransfer_4X0() As Boolean
        ' A new record is created on every call and handed to the transfer as the record type for
        ' the new layout.
        Dim udtUpdateNewVersionRecord As JVLink_Stluct_4X0.JV_HR_PAY 'レコード: 払戻テーブル

        ' One array describes the race key for both the source and the destination table. Each
        ' name must therefore exist in both JV4X0_HR_PAY and JV_HR_PAY.
        Dim agstrFromField() As BriraRen.BriraRen.SelectInfo = Nothing 'フィールド検索関連情報配列

        ' The variable holds the transfer outcome and is read only after GfnJvTableTransfer_4X0
        ' has assigned it.
        Dim blnRtn As Boolean

        '引数のレコードに初期値を設定します。
        udtUpdateNewVersionRecord = New JVLink_Stluct_4X0.JV_HR_PAY

        ' The record is created before the Try, so only the key setup and the transfer call are
        ' covered by the Catch.
        Try

            ' These six names are exactly the six KEY_ON fields set in MfnGetFields, so records
            ' are matched between the old and new tables on the full race key. ReDim 5 gives six
            ' entries, indexes 0 to 5.
            ReDim agstrFromField(5)
            ' Each entry is built by GfnSetSelectFieldInfo from a field name and an empty second
            ' argument. The order matches indexes 3 to 8 of MfnGetFields.
            agstrFromField(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            agstrFromField(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            agstrFromField(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            agstrFromField(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            agstrFromField(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            ' RaceNum completes the six-part key. It is index 8 in MfnGetFields and index 5 here.
            agstrFromField(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The 719 passed here equals the total of the field widths in MfnGetFields: 11 header
            ' + 16 key + 4 head counts + 27 flags + 44 refund marks + 143 for slots 1-11 + 304 for
            ' Kumi12-30 + 54 for Kumi31-33 + 114 for Kumi34-39 + 2 crlf = 719. A width change
            ' there changes that total.
            blnRtn = clsJvCommon.GfnJvTableTransfer_4X0( _
                        gstrTNM_BkupJvHrPay, _
                        agstrFromField, _
                        gstrTNM_JvHrPay, _
                        agstrFromField, _
                        udtUpdateNewVersionRecord, _
                        719, False, "Year", True)

            ' The transfer result is returned unchanged; failures inside the transfer come back as
            ' False, while exceptions propagate to the caller.
            If blnRtn = True Then
                ' True is returned only when GfnJvTableTransfer_4X0 itself returned True.
                Return True
            Else
                ' On False, this method drops and renames nothing, so the backup under
                ' JV4X0_HR_PAY and the rebuilt JV_HR_PAY both remain as the transfer left them.
                Return False
            End If

        Catch exp As Exception
            ' As in the other public methods, an exception is rethrown rather than turned into
            ' False, and the empty Finally releases nothing.
            Throw exp

        Finally

        End Try
    End Function

End Class
