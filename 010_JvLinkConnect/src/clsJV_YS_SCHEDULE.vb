''' <summary>
''' Defines the JV-YS schedule table as a list of fixed-width fields and creates or rebuilds that
''' table through the shared clsDbCreate.gBriraRen object. MfnGetFields builds one list of 46
''' fields, and both the plain create and the rebuild pass it to TableCreate, so both give the same
''' layout. The plain create treats an already existing table as success. A layout upgrade needs two
''' calls in order: GfnJvYsScheduleTableUpdate_4X0 moves the live table to the backup name and
''' creates an empty one, then GfnJvYsScheduleTableTransfer_4X0 copies the rows from the backup into
''' it. Exceptions are rethrown to the caller, while ordinary failures come back as False.
''' </summary>
Public Class clsJV_YS_SCHEDULE
    ''' <summary>
    ''' Name of the live table: both create methods create it and the transfer writes into it. As a
    ''' Public Shared field any code can change it, and each method reads it at call time.
    ''' </summary>
    Public Shared gstrTNM_JvYsSchedule As String = "JV_YS_SCHEDULE" 'JV-YSスケジュール
    ''' <summary>
    ''' Name the live table is moved to before a rebuild. The transfer reads its rows from this
    ''' table, so both 4X0 methods must see the same value.
    ''' </summary>
    Public Shared gstrTNM_BkupJvYsSchedule As String = "JV4X0_YS_SCHEDULE" 'バックアップテーブル-JV-YSスケジュール 

    '########################################################################################
    'Summary        :JV-YSスケジュールテーブル作成
    'Return         :テーブル作成結果
    '########################################################################################
    Public Shared Function GfnJvYsScheduleTable() As Boolean
        '---------------------------------------------------------------
        '   変数宣言
        '---------------------------------------------------------------
        Dim FieldInfos() As BriraRen.BriraRen.DataFieldInfo              'テーブルのフィールド情報
        Try
            '---------------------------------------------------------------
            '   DB のテーブルがなかったら作る
            '---------------------------------------------------------------
            FieldInfos = MfnGetFields()

            'テーブル作成
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvYsSchedule, FieldInfos) Then
                ' An existing table counts as success, so this can run on every start. Its layout
                ' is not compared with the fields here.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    Return True
                End If
                ' Any other TableCreate failure returns False. The reason is left in
                ' clsDbCreate.gBriraRen.ErrCode for the caller to read, because nothing here
                ' records it.
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Exceptions are not turned into False but reach the caller, so callers must handle
            ' both outcomes.
            Throw ex
        End Try
    End Function

    '########################################################################################
    'Summary        :JV-YSスケジュールテーブルのフィールド情報取得
    'Return         :フィールド情報
    '########################################################################################
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        '---------------------------------------------------------------
        '   変数宣言
        '---------------------------------------------------------------
        Dim Fields() As BriraRen.BriraRen.DataFieldInfo     'データフィールド情報
        Try

            ' An upper bound of 45 gives 46 slots, indices 0 to 45, and each slot is filled below.
            ' Adding a field means raising this bound, or the new assignment throws
            ' IndexOutOfRangeException. The width 382 passed by the transfer must be updated as
            ' well.
            ReDim Fields(45)

            'レコード種別ID
            Fields(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            'データ区分
            Fields(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            'データ作成年月日
            Fields(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            ' Year, MonthDay, JyoCD, Kaiji and Nichiji together form the key, so at most one row
            ' exists per date, venue code, kai and nichi. The transfer selects rows by these same
            ' five names.
            Fields(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_KEY1)
            Fields(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_KEY1)
            Fields(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_KEY1)
            Fields(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_KEY1)
            Fields(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_KEY1)
            ' YoubiCD ends the fixed header. Fields 0 to 8 total 2+1+8+4+4+2+2+2+1 = 26
            ' characters.
            Fields(8) = clsTbCreate.GfnSetFieldInfo("YoubiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            ' Fields 9 to 20 form a group of twelve fields totalling 4+60+20+12+6+3+1+2+3+1+4+2 =
            ' 118 characters. The same group repeats with suffix 2 at indices 21 to 32 and with
            ' suffix 3 at 33 to 44. A width change in any copy alters the total 26 + 3 × 118 + 2 =
            ' 382 that the transfer uses.
            Fields(9) = clsTbCreate.GfnSetFieldInfo("TokuNum1", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(10) = clsTbCreate.GfnSetFieldInfo("Hondai1", 60, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(11) = clsTbCreate.GfnSetFieldInfo("Ryakusyo101", 20, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(12) = clsTbCreate.GfnSetFieldInfo("Ryakusyo61", 12, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(13) = clsTbCreate.GfnSetFieldInfo("Ryakusyo31", 6, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(14) = clsTbCreate.GfnSetFieldInfo("Nkai1", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(15) = clsTbCreate.GfnSetFieldInfo("GradeCD1", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(16) = clsTbCreate.GfnSetFieldInfo("SyubetuCD1", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(17) = clsTbCreate.GfnSetFieldInfo("KigoCD1", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(18) = clsTbCreate.GfnSetFieldInfo("JyuryoCD1", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(19) = clsTbCreate.GfnSetFieldInfo("Kyori1", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(20) = clsTbCreate.GfnSetFieldInfo("TrackCD1", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(21) = clsTbCreate.GfnSetFieldInfo("TokuNum2", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(22) = clsTbCreate.GfnSetFieldInfo("Hondai2", 60, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(23) = clsTbCreate.GfnSetFieldInfo("Ryakusyo102", 20, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(24) = clsTbCreate.GfnSetFieldInfo("Ryakusyo62", 12, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(25) = clsTbCreate.GfnSetFieldInfo("Ryakusyo32", 6, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(26) = clsTbCreate.GfnSetFieldInfo("Nkai2", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(27) = clsTbCreate.GfnSetFieldInfo("GradeCD2", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(28) = clsTbCreate.GfnSetFieldInfo("SyubetuCD2", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(29) = clsTbCreate.GfnSetFieldInfo("KigoCD2", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(30) = clsTbCreate.GfnSetFieldInfo("JyuryoCD2", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(31) = clsTbCreate.GfnSetFieldInfo("Kyori2", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(32) = clsTbCreate.GfnSetFieldInfo("TrackCD2", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(33) = clsTbCreate.GfnSetFieldInfo("TokuNum3", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(34) = clsTbCreate.GfnSetFieldInfo("Hondai3", 60, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(35) = clsTbCreate.GfnSetFieldInfo("Ryakusyo103", 20, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(36) = clsTbCreate.GfnSetFieldInfo("Ryakusyo63", 12, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(37) = clsTbCreate.GfnSetFieldInfo("Ryakusyo33", 6, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(38) = clsTbCreate.GfnSetFieldInfo("Nkai3", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(39) = clsTbCreate.GfnSetFieldInfo("GradeCD3", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(40) = clsTbCreate.GfnSetFieldInfo("SyubetuCD3", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(41) = clsTbCreate.GfnSetFieldInfo("KigoCD3", 3, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(42) = clsTbCreate.GfnSetFieldInfo("JyuryoCD3", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(43) = clsTbCreate.GfnSetFieldInfo("Kyori3", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            Fields(44) = clsTbCreate.GfnSetFieldInfo("TrackCD3", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            'CR+LF
            Fields(45) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_NOT_KEY)
            ' Every index from 0 to 45 is assigned exactly once above, so the returned array has
            ' no Nothing entries.
            Return Fields

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '########################################################################################
    'Summary        :JV-YSスケジュールテーブル再作成（バックアップ後）
    '########################################################################################
    Public Shared Function GfnJvYsScheduleTableUpdate_4X0() As Boolean

        Dim Fields() As BriraRen.BriraRen.DataFieldInfo              'テーブルのフィールド情報

        Try
            'テーブルバックアップ
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvYsSchedule, gstrTNM_BkupJvYsSchedule) Then
                Return False
            End If

            Fields = MfnGetFields()

            'テーブル作成
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvYsSchedule, Fields) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex

        Finally
        End Try
    End Function

    ''' <summary>
    ''' This reads from the backup table, so it only has data after GfnJvYsScheduleTableUpdate_4X0
    ''' has moved the old table aside.
    ''' </summary>
    Public Shared Function GfnJvYsScheduleTableTransfer_4X0() As Boolean
        Dim SelFields() As BriraRen.BriraRen.SelectInfo
        Dim JvData As JVLink_Stluct_4X0.JV_YS_SCHEDULE = Nothing

        Try
            ' Five entries, indices 0 to 4, matching the five key fields in MfnGetFields.
            ReDim SelFields(4)
            ' The five keys are listed in the same order as their fields in MfnGetFields: Year,
            ' MonthDay, JyoCD, Kaiji, Nichiji.
            SelFields(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            SelFields(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            SelFields(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            SelFields(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            SelFields(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")

            ' The same key list is used on the backup source and the new destination, so rows are
            ' matched by the full key. 382 is the summed field width from MfnGetFields and must
            ' change whenever a field width does.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(clsJV_YS_SCHEDULE.gstrTNM_BkupJvYsSchedule, SelFields, clsJV_YS_SCHEDULE.gstrTNM_JvYsSchedule, SelFields, JvData, 382, False, "Year", True) Then
                ' A failed transfer returns False and leaves the backup table in place, because
                ' nothing in this class removes or renames it back.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

End Class
