Option Explicit On

''' <summary>
''' Creates, backs up and converts the JV_AV_INFO table.
''' </summary>
Public Class clsJV_AV_INFO
    '----------------------------------------------------------------------
    Public Shared gstrTNM_JvAvInfo As String = "JV_AV_INFO"
    ''' <summary>
    ''' Name of the backup table. The update step moves the live table here, and the transfer step
    ''' reads from it, so both methods depend on this same name.
    ''' </summary>
    Public Shared gstrTNM_BkupJvAvInfo As String = "JV4X0_AV_INFO"
    '----------------------------------------------------------------------
    Public Shared Function GfnJvAvInfoTable() As Boolean
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' The layout comes from MfnGetFields. The same method builds the layout when the table
            ' is recreated after a backup, so both ways of creating JV_AV_INFO produce identical
            ' columns.
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_JvAvInfo, FnumInfo) = False Then
                ' A table that already exists counts as success, so this method can run on every
                ' start. For example, a second call fails the create with ERR_TABLE_EXIST and
                ' still returns True. Any other error code returns False.
                If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    Return False
                End If
            End If
            '------------------------------------------------------------
            Return True
        Catch ex As Exception
            ' Exceptions are not turned into False; they pass up to the caller. Callers must
            ' therefore handle both a False result and a thrown exception.
            Throw (ex)
        End Try
    End Function
    '----------------------------------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Each call builds a new array, so callers can use the result without sharing it with
        ' other callers.
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' There are 14 fields (upper bound 13) whose widths total 78:
            ' 2+1+8+4+4+2+2+2+2+8+2+36+3+2. The transfer below passes that 78 as the row length.
            ReDim FnumInfo(13)

            ' The order of these assignments is the column order of the table. The row length of
            ' 78 used in the transfer only holds while these widths stay unchanged.
            FnumInfo(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' Year, MonthDay, JyoCD, Kaiji, Nichiji, RaceNum and Umaban form the key. HappyoTime,
            ' which sits between them, is not part of it.
            FnumInfo(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(9) = clsTbCreate.GfnSetFieldInfo("HappyoTime", 8, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(10) = clsTbCreate.GfnSetFieldInfo("Umaban", 2, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(11) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(12) = clsTbCreate.GfnSetFieldInfo("JiyuKubun", 3, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The line break is stored as a 2-byte column and counts toward the 78.
            FnumInfo(13) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            ' The array returned always has 14 entries, indexes 0 to 13, all set above.
            Return FnumInfo
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '----------------------------------------------------------------------
    '機能：JV_AV_INFOテーブルを前回データテーブルにコピーする。
    '----------------------------------------------------------------------
    Public Shared Function GfnJvAvInfoTableUpdate_4X0() As Boolean
        ' Moves JV_AV_INFO to JV4X0_AV_INFO and creates an empty table. This must run before
        ' GfnJvAvInfoTableTransfer_4X0. An existing JV_AV_INFO here returns False.
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Try
            ' If the move fails, the method returns False at once, and no new JV_AV_INFO is
            ' created.
            If clsJvCommon.gfnTableMove(gstrTNM_JvAvInfo, gstrTNM_BkupJvAvInfo) = False Then
                Return False
            End If

            ' The rebuilt table gets the same field layout as the one created by GfnJvAvInfoTable.
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_JvAvInfo, FnumInfo) = False Then
                ' No error code is checked here, so this path does not accept a table that already
                ' exists the way GfnJvAvInfoTable does.
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw (ex)
        Finally
        End Try
    End Function
    '--------------------------------------------------------------------------------
    '機能：JV_AV_INFOテーブルの内容をコンバートする:4X0でテーブル構造が変わったため
    '--------------------------------------------------------------------------------
    Public Shared Function GfnJvAvInfoTableTransfer_4X0() As Boolean
        Dim strWhereInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        ' The buffer is typed with the 4X0 JV_AV_INFO structure and is handed to the transfer
        ' routine together with the 78-byte row length.
        Dim BufferInfo As JVLink_Stluct_4X0.JV_AV_INFO = Nothing

        Try
            '------------------------------------------------------------
            'JV_AV_INFOから移送用バッファにテーブル移送
            '------------------------------------------------------------
            ReDim strWhereInfo(6)
            ' Lists the seven key fields in their declared order, and the same list serves for
            ' source and target.
            strWhereInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            ' The key fields here match those marked FIELD_PRIMARY_KEY in MfnGetFields. Adding or
            ' removing a key column there means this list must change too.
            strWhereInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            strWhereInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            strWhereInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            strWhereInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            strWhereInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            strWhereInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")

            ' Reads from the backup table and writes into the newly created live table, so
            ' GfnJvAvInfoTableUpdate_4X0 must have run first. The key list is passed twice because
            ' source and target use the same key.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvAvInfo, strWhereInfo, gstrTNM_JvAvInfo, strWhereInfo, BufferInfo, 78, False, "", True) = False Then
                ' A failed transfer returns False. Any exception is passed up unchanged through
                ' the Catch below.
                Return False
            End If
            '------------------------------------------------------------
            Return True
        Catch ex As Exception
            Throw (ex)
        Finally
        End Try
    End Function
End Class
