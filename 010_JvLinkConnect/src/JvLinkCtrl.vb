' Creates and migrates three JV record tables, JV_TC_INFO, JV_TK_TOKUUMA and JV_TM_INFO, through
' the shared gBriraRen object. Each class has a column list from its MfnGetFields, which both its
' create method and its _4X0 update method pass to TableCreate. Migration is two calls in a fixed
' order. First the update method renames the live table to its JV4X0_ name and recreates the
' original name with the current layout. Then the transfer method passes the renamed table and the
' new one to clsJvCommon.GfnJvTableTransfer_4X0, matching rows on the six race key columns.
Option Strict Off
Option Explicit On

Imports AxJVDTLabLib.AxJVDTLab

''' <summary>
''' Both table names are Public Shared fields and are not ReadOnly, so any caller can change them.
''' The create, update and transfer methods read them at call time. The update method moves the old
''' table to the JV4X0_ name, and the transfer method reads its rows from there.
''' </summary>
Public Class clsJV_TC_INFO
	''' <summary>tbJV_TC_INFO</summary>
	Public Shared gstrTNM_JvTcInfo As String = "JV_TC_INFO"
    '*将来的に更新するスキーマ研修ｃ.更新時に更新に失敗した場合を想定し
    '旧スキーマのテーブルはリネームして残しておく.更新に成功した場合は
    '旧スキーマテーブルを削除することもあり
    Public Shared gstrTNM_BkupJvTcInfo As String = "JV4X0_TC_INFO"


	'********************************************************************************
	'*　機能：JV_TC_INFOの個別スキーマを設定・作成する
	'*　関数名：GfnJvTcInfoTable
	'*　戻り値：True      ：作成成功(既存テーブルあり)
	'*　　　　：False     ：作成失敗
	'*　機能説明：個別テーブルスキーマを設定・作成する
	'********************************************************************************
	Public Shared Function GfnJvTcInfoTable() As Boolean
		' The create can be repeated: a later call finds the table already there and still returns
		' True, so callers need not check for it first.
		Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
		Try
			'テーブルレイアウト(フィールド情報)を設定する
			udtFieldInfo = MfnGetFields()

			'個別テーブルの追加
			If gBriraRen.TableCreate(gstrTNM_JvTcInfo, udtFieldInfo) = False Then
				' When TableCreate returns False, ErrCode decides the result: ERR_TABLE_EXIST
				' counts as success and any other code as failure. This method does not compare an
				' existing table's columns with MfnGetFields; a layout change goes through
				' GfnJvTcInfoTableUpdate_4X0.
				If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
					Return True
				End If
				Return False
			End If
			Return True
		Catch ex As Exception
			' Exceptions from MfnGetFields or gBriraRen reach the caller instead of turning into
			' False, so callers must handle both outcomes.
			Throw ex
		Finally
		End Try
	End Function

	'********************************************************************************
	'*　機能：個別スキーマ設定
	'*　関数名：MfnGetFields
	'*　引数：なし
	'*　戻り値：フィールド情報
	'*　機能説明：列スキーマを作成する
	'********************************************************************************
	Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
		' Builds the column layout in storage order; the index given to SetValue is the column
		' position. The widths add up to 2+1+8+4+4+2+2+2+2+8+4+4+2 = 45, the same number
		' GfnJvTcInfoTableTransfer_4X0 passes for this table.
		Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
		Try
            '個別テーブル情報
            ReDim udtFieldInfo(12)

            ' ReDim udtFieldInfo(12) gives 13 slots, 0 to 12, one per SetValue below. Each entry
            ' comes from clsTbCreate.GfnSetFieldInfo(name, width, key). The six KEY1 columns, Year
            ' to RaceNum, form the key, and the transfer method matches rows on these same six
            ' names.
            With udtFieldInfo
                .SetValue(clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 0)
                .SetValue(clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NONE), 1)
                .SetValue(clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NONE), 2)
                .SetValue(clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 3)   '開催年(西暦)
                .SetValue(clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 4)  '開催月日(4)
                .SetValue(clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 5)     '場コード
                .SetValue(clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 6)     '開催回[第N回]
                .SetValue(clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 7)   '開催日目[N日目]
                .SetValue(clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 8)   '競走番号
                .SetValue(clsTbCreate.GfnSetFieldInfo("HappyoTime", 8, BriraRen.BriraRen.PRIMARY_KEY.NONE), 9)   '発表日時
                .SetValue(clsTbCreate.GfnSetFieldInfo("TCInfoAfter", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 10) '事後取消回数
                .SetValue(clsTbCreate.GfnSetFieldInfo("TCInfoBefore", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 11)      '事前取消回数
                ' crlf takes index 12, the last slot. To add a column, raise the ReDim bound and
                ' move this index so that no slot stays Nothing.
                .SetValue(clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 12)
            End With
            Return udtFieldInfo
        Catch ex As Exception
            Throw ex
        Finally
        End Try
	End Function
    '********************************************************************************
    '*　機能：JV_TC_INFOテーブルの定義をバージョン4対応に更新する
    '*　関数名：GfnJvTcInfoTableUpdate_4X0
    '*　戻り値：True      ：更新成功
    '*　　　　：False     ：更新失敗
    '*　機能説明：JV_TC_INFOテーブルをバージョン4対応に更新する
    '********************************************************************************
    Public Shared Function GfnJvTcInfoTableUpdate_4X0() As Boolean
        ' Order matters: the rename must succeed first, or TableCreate under the original name
        ' would find the old table still there. Unlike the create method, this one does not treat
        ' ERR_TABLE_EXIST as success.
        Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
        Try
            '旧テーブルの名前を変更する
            If clsJvCommon.gfnTableMove(gstrTNM_JvTcInfo, gstrTNM_BkupJvTcInfo) = False Then
                ' The rename failed, so this method creates no table and returns False.
                Return False
            End If

            'テーブルレイアウト(フィールド情報)を設定する
            udtFieldInfo = MfnGetFields()

            '個別テーブルの追加
            If gBriraRen.TableCreate(gstrTNM_JvTcInfo, udtFieldInfo) = False Then
                ' This path runs after a successful rename. The rename is not undone here, so the
                ' old rows stay under gstrTNM_BkupJvTcInfo.
                Return False
            End If
            ' The new table gets its rows only when GfnJvTcInfoTableTransfer_4X0 runs next.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
    '********************************************************************************
    '*　機能：JV4X0_TC_INFOのデータをJV_TC_INFOに移し変える
    '*　　　　（アップデート後のデータ永続化処理）
    '*　関数名：GfnJvTcInfoTableTransfer_4X0
    '*　戻り値：True      ：移し変え成功
    '*　　　　：False     ：移し変え失敗
    '*　機能説明：旧テーブルのレコードを新テーブルに移し変える
    '********************************************************************************
    Public Shared Function GfnJvTcInfoTableTransfer_4X0() As Boolean
		' Must run after GfnJvTcInfoTableUpdate_4X0, because it reads from the JV4X0_ table that
		' the update creates by renaming.
		Dim udtWhereinfo As BriraRen.BriraRen.SelectInfo() = Nothing
		' Each class passes its own JVLink_Stluct_4X0 structure type to the shared transfer
		' routine.
		Dim udt As JVLink_Stluct_4X0.JV_TC_INFO = New JVLink_Stluct_4X0.JV_TC_INFO
        Try
            'データを設定
            ReDim udtWhereinfo(5)
            ' ReDim udtWhereinfo(5) gives six entries, 0 to 5, one for each KEY1 column in
            ' MfnGetFields, each with an empty value. The same array is passed as both the source
            ' and the destination key list, because the old and new tables use the same key column
            ' names.
            udtWhereinfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            udtWhereinfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            udtWhereinfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            udtWhereinfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            udtWhereinfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            udtWhereinfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            'レコードの削除・再挿入
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvTcInfo, udtWhereinfo, _
                                                    gstrTNM_JvTcInfo, udtWhereinfo, _
                                                    udt, 45, False, "", True) = False Then
                ' The arguments after udt are 45, which equals the summed widths in MfnGetFields,
                ' then False, an empty string and True. If the routine returns False, that result
                ' is passed straight back.
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
End Class
Partial Public Class clsJV_TK_TOKUUMA
	''' <summary>tbJV_TK_TOKUUMA</summary>
    Public Shared gstrTNM_JvTkTokuuma As String = "JV_TK_TOKUUMA"
    '*将来的に更新するスキーマ研修ｃ.更新時に更新に失敗した場合を想定し
    '旧スキーマのテーブルはリネームして残しておく.更新に成功した場合は
    '旧スキーマテーブルを削除することもあり
    Public Shared gstrTNM_BkupJvTkTokuuma As String = "JV4X0_TK_TOKUUMA"


    '********************************************************************************
    '*　機能：JV_TK_TOKUUMAの個別スキーマを設定・作成する
    '*　関数名：GfnTokubetsuTourokuUmaTable
    '*　戻り値：True      ：作成成功(既存テーブルあり)
    '*　　　　：False     ：作成失敗
    '*　機能説明：個別テーブルスキーマを設定・作成する
    '********************************************************************************
    Public Shared Function GfnTokubetsuTourokuUmaTable() As Boolean
		' Follows the same create-or-accept-existing flow as GfnJvTcInfoTable, using
		' gstrTNM_JvTkTokuuma and this class's MfnGetFields.
		Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
		Try
			'テーブルレイアウト(フィールド情報)を設定する
			udtFieldInfo = MfnGetFields()

			'個別テーブルの追加
			If gBriraRen.TableCreate(gstrTNM_JvTkTokuuma, udtFieldInfo) = False Then
				' A table that already exists counts as success; any other TableCreate error code
				' gives False.
				If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
					Return True
				End If
				Return False
			End If
			Return True
		Catch ex As Exception
			Throw ex
		Finally
		End Try
	End Function
    '********************************************************************************
    '*　機能：JV_TK_TOKUUMAテーブルの定義をバージョン4対応に更新する
    '*　関数名：GfnTokubetsuTourokuUmaTableUpdate_4X0
    '*　戻り値：True      ：更新成功
    '*　　　　：False     ：更新失敗
    '*　機能説明：特別登録馬テーブルを更新する
    '********************************************************************************
    Public Shared Function GfnTokubetsuTourokuUmaTableUpdate_4X0() As Boolean
        ' Same steps as the JV_TC_INFO update: rename to gstrTNM_BkupJvTkTokuuma first, then
        ' recreate gstrTNM_JvTkTokuuma from MfnGetFields.
        Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
        Try
            '旧テーブルの名前を変更する
            If clsJvCommon.gfnTableMove(gstrTNM_JvTkTokuuma, gstrTNM_BkupJvTkTokuuma) = False Then
                Return False
            End If

            'テーブルレイアウト(フィールド情報)を設定する
            udtFieldInfo = MfnGetFields()

            '個別テーブルの追加
            If gBriraRen.TableCreate(gstrTNM_JvTkTokuuma, udtFieldInfo) = False Then
                ' The rename has already happened and is not undone, so the old rows remain under
                ' the JV4X0_ name.
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
    '********************************************************************************
    '*　機能：JV4X0_TK_TOKUUMAのデータをJV_TK_TOKUUMAに移し変える
    '*　　　　（アップデート後のデータ永続化処理）
    '*　関数名：GfnTokubetsuTourokuUmaTableTransfer_4X0
    '*　戻り値：True      ：移し変え成功
    '*　　　　：False     ：移し変え失敗
    '*　機能説明：旧テーブルのレコードを新テーブルに移し変える
    '********************************************************************************
    Public Shared Function GfnTokubetsuTourokuUmaTableTransfer_4X0() As Boolean
		' Must follow GfnTokubetsuTourokuUmaTableUpdate_4X0, since the source is the
		' JV4X0_TK_TOKUUMA table that the update creates.
		Dim udtWhereinfo As BriraRen.BriraRen.SelectInfo() = Nothing
		Dim udt As JVLink_Stluct_4X0.JV_TK_TOKUUMA = New JVLink_Stluct_4X0.JV_TK_TOKUUMA
        Try
            'データを設定
            ReDim udtWhereinfo(5)
            ' Same six empty-valued key entries as the other two classes: Year, MonthDay, JyoCD,
            ' Kaiji, Nichiji and RaceNum.
            udtWhereinfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            udtWhereinfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            udtWhereinfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            udtWhereinfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            udtWhereinfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            udtWhereinfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            'レコードの削除・再挿入
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvTkTokuuma, udtWhereinfo, _
                                    gstrTNM_JvTkTokuuma, udtWhereinfo, _
                                    udt, 21657, False, "Year", True) = False Then
                ' The transfer call here passes 21657 and "Year" where the JV_TC_INFO transfer
                ' passes 45 and an empty string. Keep these values specific to each class when
                ' editing.
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

End Class
''' <summary>
''' Holds the table names and the create, update and transfer steps for JV_TM_INFO. Its layout is
''' the widest of the three: nine leading columns, then eighteen Umaban/TMScore pairs.
''' </summary>
Public Class clsJV_TM_INFO
	''' <summary>tbJV_TM_INFO</summary>
	Public Shared gstrTNM_JvTmInfo As String = "JV_TM_INFO"
    '*将来的に更新するスキーマ研修ｃ.更新時に更新に失敗した場合を想定し
    '旧スキーマのテーブルはリネームして残しておく.更新に成功した場合は
    '旧スキーマテーブルを削除することもあり
    Public Shared gstrTNM_BkupJvTmInfo As String = "JV4X0_TM_INFO"


	'********************************************************************************
	'*　機能：JVTMコントロールの個別スキーマを設定・作成する
	'*　関数名：GfnJvTmInfoTable
	'*　戻り値：True      ：作成成功(既存テーブルあり)
	'*　　　　：False     ：作成失敗
	'*　機能説明：個別テーブルスキーマを設定・作成する
	'********************************************************************************
	Public Shared Function GfnJvTmInfoTable() As Boolean
		' A table that already exists counts as created. Any other TableCreate failure returns
		' False, and exceptions pass through to the caller.
		Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
		Try
			'テーブルレイアウト(フィールド情報)を設定する
			udtFieldInfo = MfnGetFields()

			'個別テーブルの追加
			If gBriraRen.TableCreate(gstrTNM_JvTmInfo, udtFieldInfo) = False Then
				If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
					Return True
				End If
				Return False
			End If
			Return True
		Catch ex As Exception
			Throw ex
		Finally
		End Try
	End Function

	'********************************************************************************
	'*　機能：個別スキーマ設定
	'*　関数名：MfnGetFields
	'*　引数：なし
	'*　戻り値：フィールド情報
	'*　機能説明：列スキーマを作成する
	'********************************************************************************
	Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
		' The layout has 47 columns: 9 leading columns, 18 Umaban/TMScore pairs (36 columns) and
		' crlf. The widths add up to 31 + 18×(2+4) + 2 = 141, the number
		' GfnJvTmInfoTableTransfer_4X0 passes.
		Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
		Try
            '個別テーブル情報
            ReDim udtFieldInfo(46)
            ' Pair n sits at indices 8+2n and 9+2n. For example, n=1 gives 10 and 11, and n=18
            ' gives 44 and 45, so crlf lands at 46, the ReDim bound.
            With udtFieldInfo
                .SetValue(clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 0)
                .SetValue(clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.NONE), 1)
                .SetValue(clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.NONE), 2)
                .SetValue(clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 3)   '開催年(西暦)
                .SetValue(clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 4)  '開催月日(4)
                .SetValue(clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 5)     '場コード
                .SetValue(clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 6)     '開催回[第N回]
                .SetValue(clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 7)   '開催日目[N日目]
                .SetValue(clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY1), 8)   '競走番号
                .SetValue(clsTbCreate.GfnSetFieldInfo("MakeHM", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 9)     '作成時分
                ' Every Umaban column is 2 wide and every TMScore column is 4 wide. Changing one
                ' width changes the 141 total.
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban1", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 10)    '馬番1
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore1", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 11)   '予想タイム(2分の1秒単位)1
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban2", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 12)    '馬番2
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore2", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 13)   '予想タイム(2分の1秒単位)2
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban3", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 14)    '馬番3
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore3", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 15)   '予想タイム(2分の1秒単位)3
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban4", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 16)    '馬番4
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore4", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 17)   '予想タイム(2分の1秒単位)4
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban5", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 18)    '馬番5
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore5", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 19)   '予想タイム(2分の1秒単位)5
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban6", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 20)    '馬番6
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore6", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 21)   '予想タイム(2分の1秒単位)6
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban7", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 22)    '馬番7
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore7", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 23)   '予想タイム(2分の1秒単位)7
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban8", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 24)    '馬番8
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore8", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 25)   '予想タイム(2分の1秒単位)8
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban9", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 26)    '馬番9
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore9", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 27)   '予想タイム(2分の1秒単位)9
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban10", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 28)   '馬番10
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore10", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 29)  '予想タイム(2分の1秒単位)10
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban11", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 30)   '馬番11
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore11", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 31)  '予想タイム(2分の1秒単位)11
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban12", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 32)   '馬番12
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore12", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 33)  '予想タイム(2分の1秒単位)12
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban13", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 34)   '馬番13
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore13", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 35)  '予想タイム(2分の1秒単位)13
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban14", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 36)   '馬番14
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore14", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 37)  '予想タイム(2分の1秒単位)14
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban15", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 38)   '馬番15
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore15", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 39)  '予想タイム(2分の1秒単位)15
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban16", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 40)   '馬番16
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore16", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 41)  '予想タイム(2分の1秒単位)16
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban17", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 42)   '馬番17
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore17", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 43)  '予想タイム(2分の1秒単位)17
                .SetValue(clsTbCreate.GfnSetFieldInfo("Umaban18", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 44)   '馬番18
                .SetValue(clsTbCreate.GfnSetFieldInfo("TMScore18", 4, BriraRen.BriraRen.PRIMARY_KEY.NONE), 45)  '予想タイム(2分の1秒単位)18
                ' crlf fills the final slot, 46. If pairs are added or removed, the ReDim bound
                ' and this index must move together.
                .SetValue(clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.NONE), 46)
            End With
            Return udtFieldInfo
        Catch ex As Exception
            Throw ex
        Finally
        End Try
	End Function
    '********************************************************************************
    '*　機能：JV_TM_INFOテーブルの定義をバージョン4対応に更新する
    '*　関数名：GfnJvTmInfoTableUpdate_4X0
    '*　戻り値：True      ：更新成功
    '*　　　　：False     ：更新失敗
    '*　機能説明：JV_TM_INFOテーブルをバージョン4対応に更新する
    '********************************************************************************
    Public Shared Function GfnJvTmInfoTableUpdate_4X0() As Boolean
        ' Rename, then recreate, as in the other two update methods. A create error here returns
        ' False even when the error is ERR_TABLE_EXIST.
        Dim udtFieldInfo As BriraRen.BriraRen.DataFieldInfo() = Nothing
        Try
            '旧テーブルの名前を変更する
            If clsJvCommon.gfnTableMove(gstrTNM_JvTmInfo, gstrTNM_BkupJvTmInfo) = False Then
                Return False
            End If

            'テーブルレイアウト(フィールド情報)を設定する
            udtFieldInfo = MfnGetFields()

            '個別テーブルの追加
            If gBriraRen.TableCreate(gstrTNM_JvTmInfo, udtFieldInfo) = False Then
                ' The rename to gstrTNM_BkupJvTmInfo has already succeeded and stays in place when
                ' this returns False.
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
    '********************************************************************************
    '*　機能：JV4X0_TM_INFOのデータをJV_TM_INFOに移し変える
    '*　　　　（アップデート後のデータ永続化処理）
    '*　関数名：GfnJvTmInfoTableTransfer_4X0
    '*　戻り値：True      ：移し変え成功
    '*　　　　：False     ：移し変え失敗
    '*　機能説明：旧テーブルのレコードを新テーブルに移し変える
    '********************************************************************************
    Public Shared Function GfnJvTmInfoTableTransfer_4X0() As Boolean
		' Reads from JV4X0_TM_INFO, so it only has a source once GfnJvTmInfoTableUpdate_4X0 has
		' succeeded.
		Dim udtWhereinfo As BriraRen.BriraRen.SelectInfo() = Nothing
		Dim udt As JVLink_Stluct_4X0.JV_TM_INFO = New JVLink_Stluct_4X0.JV_TM_INFO
        Try
            'データを設定
            ReDim udtWhereinfo(5)
            udtWhereinfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            udtWhereinfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            udtWhereinfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            udtWhereinfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            udtWhereinfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            udtWhereinfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            'レコードの削除・再挿入
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvTmInfo, udtWhereinfo, _
                                 gstrTNM_JvTmInfo, udtWhereinfo, _
                                                    udt, 141, False, "Year", True) = False Then
                ' This call passes 141, matching the summed widths of this class's MfnGetFields,
                ' and "Year", where the JV_TC_INFO call passes an empty string.
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
End Class
