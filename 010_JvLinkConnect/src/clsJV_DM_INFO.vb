' Builds the database table that holds DM records and, for the JVLink 4.X0 update, rebuilds it and
' copies its rows back in. All three public functions share one column layout from MfnGetFields,
' and they name tables only through the two shared name fields. GfnJvDmInfoTable creates the table
' and treats an already existing one as success. GfnJvDmInfoTableUpdate_4X0 first moves the
' current table to the backup name and then creates the main table again from the same layout. In
' this file only that move puts a table under the backup name, and GfnJvDmInfoTableTransfer_4X0
' receives the backup name as its first table and the main name as its second, so the transfer
' expects the update to have run. Failures that the database library reports come back as False,
' while exceptions are rethrown to the caller.
Imports GalnoLio.GalnoLio
Imports BriraRen.clsDbImport

''' <summary>
''' Every member is Shared, so the class is used without an instance and its two table names are
''' common to the whole process.
''' </summary>
Public Class clsJV_DM_INFO

    ''' <summary>
    ''' Name of the live table; the create, update and transfer functions all read it, so changing
    ''' it moves every one of them to another table.
    ''' </summary>
    Public Shared gstrTNM_JvDmInfo As String = "JV_DM_INFO"
    ''' <summary>
    ''' Name the live table is moved to during the update, and the name handed to the transfer as
    ''' its first table.
    ''' </summary>
    Public Shared gstrTNM_BkupJvDmInfo As String = "JV4X0_DM_INFO"

    ''' <summary>
    ''' DM情報データテーブル作成
    ''' </summary>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvDmInfoTable() As Boolean

        ' Local and filled by MfnGetFields, so each call builds its own field list.
        Dim typArrDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'フィールド構造体設定
            typArrDataFieldInfo = MfnGetFields()

            'テーブル追加処理
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvDmInfo, typArrDataFieldInfo) Then
                '正常終了
            Else
                '正常終了（追加要求に変更この表の追加時のエラーは再CREATE（正常）なのに失敗扱いになるのを避ける）
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' Only ERR_TABLE_EXIST is turned into success; any other error code falls
                    ' through to Return False. ErrCode is read on the shared gBriraRen directly
                    ' after the failed TableCreate, with no other call on it in between.
                    Return True
                End If
                'テーブル作成失敗
                Return False
            End If

            ' Reached only when TableCreate returned True.
            Return True
        Catch ex As Exception
            ' Exceptions from MfnGetFields or the database library are passed up rather than
            ' turned into False, so callers must handle both outcomes.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' フィールド構造体設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()

        Dim typArrDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' ReDim with upper bound 82 gives 83 slots, indices 0 to 82, and each one is assigned
        ' below. Adding a field means raising this bound as well, or the new index assignment
        ' throws IndexOutOfRangeException.
        Try
            'フィールド個数分領域確保
            ReDim typArrDataFieldInfo(82)

            '構造体フィールドにデータ設定
            typArrDataFieldInfo(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            ' Indices 3 to 8, Year through RaceNum, are the only fields marked PRIMARY_KEY1_PLUS
            ' and form a six-part key. The transfer function lists the same six names in the same
            ' order.
            typArrDataFieldInfo(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            typArrDataFieldInfo(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            typArrDataFieldInfo(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            typArrDataFieldInfo(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            typArrDataFieldInfo(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            typArrDataFieldInfo(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY1_PLUS)
            ' MakeHM closes the header: indices 0 to 9 have widths 2+1+8+4+4+2+2+2+2+4, which add
            ' up to 31.
            typArrDataFieldInfo(9) = clsTbCreate.GfnSetFieldInfo("MakeHM", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            ' From here 18 groups of four fields repeat: Umaban, DMTime, DMGosaP and DMGosaM, with
            ' widths 2, 5, 4 and 4, so each group is 15 wide. Group n starts at index 10 +
            ' 4*(n-1); for n = 18 that gives indices 78 to 81, as below.
            typArrDataFieldInfo(10) = clsTbCreate.GfnSetFieldInfo("Umaban1", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(11) = clsTbCreate.GfnSetFieldInfo("DMTime1", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(12) = clsTbCreate.GfnSetFieldInfo("DMGosaP1", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(13) = clsTbCreate.GfnSetFieldInfo("DMGosaM1", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(14) = clsTbCreate.GfnSetFieldInfo("Umaban2", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(15) = clsTbCreate.GfnSetFieldInfo("DMTime2", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(16) = clsTbCreate.GfnSetFieldInfo("DMGosaP2", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(17) = clsTbCreate.GfnSetFieldInfo("DMGosaM2", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(18) = clsTbCreate.GfnSetFieldInfo("Umaban3", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(19) = clsTbCreate.GfnSetFieldInfo("DMTime3", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(20) = clsTbCreate.GfnSetFieldInfo("DMGosaP3", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(21) = clsTbCreate.GfnSetFieldInfo("DMGosaM3", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(22) = clsTbCreate.GfnSetFieldInfo("Umaban4", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(23) = clsTbCreate.GfnSetFieldInfo("DMTime4", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(24) = clsTbCreate.GfnSetFieldInfo("DMGosaP4", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(25) = clsTbCreate.GfnSetFieldInfo("DMGosaM4", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(26) = clsTbCreate.GfnSetFieldInfo("Umaban5", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(27) = clsTbCreate.GfnSetFieldInfo("DMTime5", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(28) = clsTbCreate.GfnSetFieldInfo("DMGosaP5", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(29) = clsTbCreate.GfnSetFieldInfo("DMGosaM5", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(30) = clsTbCreate.GfnSetFieldInfo("Umaban6", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(31) = clsTbCreate.GfnSetFieldInfo("DMTime6", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(32) = clsTbCreate.GfnSetFieldInfo("DMGosaP6", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(33) = clsTbCreate.GfnSetFieldInfo("DMGosaM6", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(34) = clsTbCreate.GfnSetFieldInfo("Umaban7", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(35) = clsTbCreate.GfnSetFieldInfo("DMTime7", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(36) = clsTbCreate.GfnSetFieldInfo("DMGosaP7", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(37) = clsTbCreate.GfnSetFieldInfo("DMGosaM7", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(38) = clsTbCreate.GfnSetFieldInfo("Umaban8", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(39) = clsTbCreate.GfnSetFieldInfo("DMTime8", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(40) = clsTbCreate.GfnSetFieldInfo("DMGosaP8", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(41) = clsTbCreate.GfnSetFieldInfo("DMGosaM8", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(42) = clsTbCreate.GfnSetFieldInfo("Umaban9", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(43) = clsTbCreate.GfnSetFieldInfo("DMTime9", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(44) = clsTbCreate.GfnSetFieldInfo("DMGosaP9", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(45) = clsTbCreate.GfnSetFieldInfo("DMGosaM9", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(46) = clsTbCreate.GfnSetFieldInfo("Umaban10", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(47) = clsTbCreate.GfnSetFieldInfo("DMTime10", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(48) = clsTbCreate.GfnSetFieldInfo("DMGosaP10", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(49) = clsTbCreate.GfnSetFieldInfo("DMGosaM10", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(50) = clsTbCreate.GfnSetFieldInfo("Umaban11", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(51) = clsTbCreate.GfnSetFieldInfo("DMTime11", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(52) = clsTbCreate.GfnSetFieldInfo("DMGosaP11", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(53) = clsTbCreate.GfnSetFieldInfo("DMGosaM11", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(54) = clsTbCreate.GfnSetFieldInfo("Umaban12", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(55) = clsTbCreate.GfnSetFieldInfo("DMTime12", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(56) = clsTbCreate.GfnSetFieldInfo("DMGosaP12", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(57) = clsTbCreate.GfnSetFieldInfo("DMGosaM12", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(58) = clsTbCreate.GfnSetFieldInfo("Umaban13", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(59) = clsTbCreate.GfnSetFieldInfo("DMTime13", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(60) = clsTbCreate.GfnSetFieldInfo("DMGosaP13", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(61) = clsTbCreate.GfnSetFieldInfo("DMGosaM13", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(62) = clsTbCreate.GfnSetFieldInfo("Umaban14", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(63) = clsTbCreate.GfnSetFieldInfo("DMTime14", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(64) = clsTbCreate.GfnSetFieldInfo("DMGosaP14", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(65) = clsTbCreate.GfnSetFieldInfo("DMGosaM14", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(66) = clsTbCreate.GfnSetFieldInfo("Umaban15", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(67) = clsTbCreate.GfnSetFieldInfo("DMTime15", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(68) = clsTbCreate.GfnSetFieldInfo("DMGosaP15", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(69) = clsTbCreate.GfnSetFieldInfo("DMGosaM15", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(70) = clsTbCreate.GfnSetFieldInfo("Umaban16", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(71) = clsTbCreate.GfnSetFieldInfo("DMTime16", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(72) = clsTbCreate.GfnSetFieldInfo("DMGosaP16", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(73) = clsTbCreate.GfnSetFieldInfo("DMGosaM16", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(74) = clsTbCreate.GfnSetFieldInfo("Umaban17", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(75) = clsTbCreate.GfnSetFieldInfo("DMTime17", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(76) = clsTbCreate.GfnSetFieldInfo("DMGosaP17", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(77) = clsTbCreate.GfnSetFieldInfo("DMGosaM17", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(78) = clsTbCreate.GfnSetFieldInfo("Umaban18", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(79) = clsTbCreate.GfnSetFieldInfo("DMTime18", 5, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(80) = clsTbCreate.GfnSetFieldInfo("DMGosaP18", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            typArrDataFieldInfo(81) = clsTbCreate.GfnSetFieldInfo("DMGosaM18", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE)
            ' Last slot, index 82. The widths add up to 31 for the header, 18 * 15 = 270 for the
            ' groups and 2 here, 303 in all, the same number GfnJvDmInfoTableTransfer_4X0 passes
            ' to GfnJvTableTransfer_4X0.
            typArrDataFieldInfo(82) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE)

            ' The array is built anew on every call, so the create and update paths always get the
            ' same layout.
            Return typArrDataFieldInfo

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' 更新用DM情報（for JVLink4.X0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvDmInfoTableUpdate_4X0() As Boolean

        Dim typArrDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Order matters: the existing table is moved to the backup name before the main name is
        ' created again.
        Try
            'テーブル移動
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvDmInfo, gstrTNM_BkupJvDmInfo) Then
                ' A failed move stops here, before any create is attempted.
                Return False
            End If

            'フィールド構造体設定
            typArrDataFieldInfo = MfnGetFields()

            'テーブル追加処理
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvDmInfo, typArrDataFieldInfo) Then
                '正常終了
            Else
                'テーブル作成失敗
                Return False
            End If

            ' True only when both the move and the create succeeded. Unlike GfnJvDmInfoTable, this
            ' path makes no exception for ERR_TABLE_EXIST: any TableCreate failure returns False,
            ' and by then the move has already succeeded, so the old table sits under the backup
            ' name.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function


    ''' <summary>
    ''' 更新用DM情報（for JVLink4.X0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvDmInfoTableTransfer_4X0() As Boolean

        Dim iArr_Key() As BriraRen.BriraRen.SelectInfo = Nothing

        ' A new JV_DM_INFO structure is handed to the transfer call; this code only creates it and
        ' sets none of its contents.
        Dim typJvDmInfo As New JvLinkConnect.JVLink_Stluct_4X0.JV_DM_INFO

        Try

            ' ReDim(5) gives six key entries, one for each primary-key field of MfnGetFields, in
            ' the same Year-to-RaceNum order; each entry names one field.
            ReDim iArr_Key(5)

            'KEY
            iArr_Key(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            iArr_Key(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            iArr_Key(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            iArr_Key(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            iArr_Key(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            iArr_Key(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            ' The same key array describes both the backup table, given first, and the main table,
            ' given second. The number 303 equals the summed field widths in MfnGetFields; it and
            ' the remaining arguments are passed as given.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvDmInfo, iArr_Key,
                                                      gstrTNM_JvDmInfo, iArr_Key,
                                                      typJvDmInfo, 303, False, "Year", True) Then

                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

End Class
