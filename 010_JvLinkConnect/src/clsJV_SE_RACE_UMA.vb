' Creates the race-horse table JV_SE_RACE_UMA from a fixed list of 74 columns, each with a width
' and a flag saying whether it is part of the key. MfnGetFields is the only place that builds this
' layout, and every path that creates the table calls it. GfnUmaRaceTable creates the live table
' and treats a table that already exists as success. The _4X0 pair must run in order.
' GfnUmaRaceTableUpdate_4X0 gives the live name and the JV4X0_ name to clsJvCommon.gfnTableMove
' and then recreates the live table. GfnUmaRaceTableTransfer_4X0 then calls
' clsJvCommon.GfnJvTableTransfer_4X0 with the JV4X0_ name as source and the live name as
' destination.
Option Explicit On
''' <summary>
'''   レース馬情報テーブルを作成するモジュール
''' </summary>
''' <remarks></remarks>
Public Class clsJV_SE_RACE_UMA

'------------------------------------------------------------------------------------------
' レース馬情報テーブル定義
'------------------------------------------------------------------------------------------
    Public Shared gstrTNM_JvSeRaceUma As String = "JV_SE_RACE_UMA"
    ''' <summary>
    ''' Backup table name, used only by the _4X0 pair: it is the target of gfnTableMove in the
    ''' update step and the source table in the transfer step.
    ''' </summary>
    Public Shared gstrTNM_BkupJvSeRaceUma As String = "JV4X0_SE_RACE_UMA"

    ''' <summary>
''' レース馬情報テーブルを作成します
''' </summary>
''' <returns>True  : 作成成功
'''          False : 作成失敗</returns>
''' <remarks></remarks>
''' <hitoty>2002/12/03 作成
'''          2015/12/21 変更</hitoty>
Public Shared Function GfnUmaRaceTable() As Boolean
' Returns True when the table was created or already existed, and False for any other TableCreate
' failure, so calling it repeatedly is harmless. An existing table is accepted without checking
' that its columns match MfnGetFields.
Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

Try
objNewTable = MfnGetFields()

' TableCreate reports failure through its Boolean result and leaves the reason in
' gBriraRen.ErrCode. ErrCode is therefore read only after a False result.
If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvSeRaceUma, objNewTable) Then
	If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
		'テーブルが存在していたら、OKとする
		Return True
	Else
		'テーブルを作成できなければNGで返す
		Return False
	End If
End If

Return True

Catch ex As Exception
' Exceptions from MfnGetFields or gBriraRen reach the caller instead of becoming False, so callers
' have to handle both a False result and a thrown exception.
Throw ex
End Try
End Function

''' <summary>
'''   テーブル定義を取得
''' </summary>
''' <returns>テーブル定義情報のArray</returns>
''' <remarks></remarks>
''' <hitoty>2002/12/03 作成</hitoty>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Builds a new array on every call, and the array order is the column order of the table.
        ' Eight columns are flagged AMS_YES and form the key: Year, MonthDay, JyoCD, Kaiji,
        ' Nichiji, RaceNum, Umaban and KettoNum.
        Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' ReDim with upper bound 73 gives 74 slots, indexes 0 to 73. Adding a column means
            ' raising this bound and filling the new index, because any slot left unassigned stays
            ' Nothing. The widths add up to 555, the same literal that GfnUmaRaceTableTransfer_4X0
            ' passes.
            ReDim objNewTable(73)
            ' The first three columns (widths 2, 1 and 8, 11 characters in all) come before the
            ' key and are flagged AMS_NO.
            objNewTable(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' The key starts here, but its columns are not all next to each other: Wakuban at
            ' index 9 sits between RaceNum and Umaban and is not part of the key.
            objNewTable(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            ' Wakuban is flagged AMS_NO, so two rows can differ only in this column.
            objNewTable(9) = clsTbCreate.GfnSetFieldInfo("Wakuban", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(10) = clsTbCreate.GfnSetFieldInfo("Umaban", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            ' KettoNum is the last key column. A row is identified by race and Umaban together
            ' with this 10-wide value.
            objNewTable(11) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(12) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(13) = clsTbCreate.GfnSetFieldInfo("UmaKigoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(14) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(15) = clsTbCreate.GfnSetFieldInfo("HinsyuCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(16) = clsTbCreate.GfnSetFieldInfo("KeiroCD", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(17) = clsTbCreate.GfnSetFieldInfo("Barei", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(18) = clsTbCreate.GfnSetFieldInfo("TozaiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(19) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode", 5, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(20) = clsTbCreate.GfnSetFieldInfo("ChokyosiRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(21) = clsTbCreate.GfnSetFieldInfo("BanusiCode", 6, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(22) = clsTbCreate.GfnSetFieldInfo("BanusiName", 64, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(23) = clsTbCreate.GfnSetFieldInfo("Fukusyoku", 60, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' The reserved columns still take up width (60, 1, 3 and 3) and count toward the 555
            ' total.
            objNewTable(24) = clsTbCreate.GfnSetFieldInfo("reserved1", 60, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(25) = clsTbCreate.GfnSetFieldInfo("Futan", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(26) = clsTbCreate.GfnSetFieldInfo("FutanBefore", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(27) = clsTbCreate.GfnSetFieldInfo("Blinker", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(28) = clsTbCreate.GfnSetFieldInfo("reserved2", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(29) = clsTbCreate.GfnSetFieldInfo("KisyuCode", 5, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(30) = clsTbCreate.GfnSetFieldInfo("KisyuCodeBefore", 5, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(31) = clsTbCreate.GfnSetFieldInfo("KisyuRyakusyo", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(32) = clsTbCreate.GfnSetFieldInfo("KisyuRyakusyoBefore", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(33) = clsTbCreate.GfnSetFieldInfo("MinaraiCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(34) = clsTbCreate.GfnSetFieldInfo("MinaraiCDBefore", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(35) = clsTbCreate.GfnSetFieldInfo("BaTaijyu", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(36) = clsTbCreate.GfnSetFieldInfo("ZogenFugo", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(37) = clsTbCreate.GfnSetFieldInfo("ZogenSa", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(38) = clsTbCreate.GfnSetFieldInfo("IJyoCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(39) = clsTbCreate.GfnSetFieldInfo("NyusenJyuni", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(40) = clsTbCreate.GfnSetFieldInfo("KakuteiJyuni", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(41) = clsTbCreate.GfnSetFieldInfo("DochakuKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(42) = clsTbCreate.GfnSetFieldInfo("DochakuTosu", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(43) = clsTbCreate.GfnSetFieldInfo("Time", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(44) = clsTbCreate.GfnSetFieldInfo("ChakusaCD", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(45) = clsTbCreate.GfnSetFieldInfo("ChakusaCDP", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(46) = clsTbCreate.GfnSetFieldInfo("ChakusaCDPP", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(47) = clsTbCreate.GfnSetFieldInfo("Jyuni1c", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(48) = clsTbCreate.GfnSetFieldInfo("Jyuni2c", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(49) = clsTbCreate.GfnSetFieldInfo("Jyuni3c", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(50) = clsTbCreate.GfnSetFieldInfo("Jyuni4c", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(51) = clsTbCreate.GfnSetFieldInfo("Odds", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(52) = clsTbCreate.GfnSetFieldInfo("Ninki", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(53) = clsTbCreate.GfnSetFieldInfo("Honsyokin", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(54) = clsTbCreate.GfnSetFieldInfo("Fukasyokin", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(55) = clsTbCreate.GfnSetFieldInfo("reserved3", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(56) = clsTbCreate.GfnSetFieldInfo("reserved4", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(57) = clsTbCreate.GfnSetFieldInfo("HaronTimeL4", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(58) = clsTbCreate.GfnSetFieldInfo("HaronTimeL3", 3, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' Three numbered pairs that reuse the widths of KettoNum (10) and Bamei (36). None of
            ' them is a key column.
            objNewTable(59) = clsTbCreate.GfnSetFieldInfo("KettoNum1", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(60) = clsTbCreate.GfnSetFieldInfo("Bamei1", 36, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(61) = clsTbCreate.GfnSetFieldInfo("KettoNum2", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(62) = clsTbCreate.GfnSetFieldInfo("Bamei2", 36, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(63) = clsTbCreate.GfnSetFieldInfo("KettoNum3", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(64) = clsTbCreate.GfnSetFieldInfo("Bamei3", 36, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(65) = clsTbCreate.GfnSetFieldInfo("TimeDiff", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(66) = clsTbCreate.GfnSetFieldInfo("RecordUpKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(67) = clsTbCreate.GfnSetFieldInfo("DMKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(68) = clsTbCreate.GfnSetFieldInfo("DMTime", 5, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(69) = clsTbCreate.GfnSetFieldInfo("DMGosaP", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(70) = clsTbCreate.GfnSetFieldInfo("DMGosaM", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(71) = clsTbCreate.GfnSetFieldInfo("DMJyuni", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(72) = clsTbCreate.GfnSetFieldInfo("KyakusituKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' crlf is the last column, and its width of 2 brings the running total from 553 to
            ' 555.
            objNewTable(73) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)

            Return objNewTable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "乗換ｸﾞﾙｰﾌﾟ"

#Region "レース馬ﾃｰﾌﾞﾙ　作成"

    ''' <summary>
    ''' ★一時的(引越専用)
    ''' 2002年のデータのみ引越しをしなかったため、ここで処理する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>2004/02/14 作成</remarks>
    Public Shared Function GfnUmaRaceTableUpdate_4X0() As Boolean
        ' First moves the live table to the backup name, then creates an empty live table from
        ' MfnGetFields. If the move fails, it returns False before any create is attempted.
        Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' レース馬ﾃｰﾌﾞﾙ　ﾊﾞｯｸｱｯﾌﾟ処理
            If clsJvCommon.gfnTableMove(gstrTNM_JvSeRaceUma, gstrTNM_BkupJvSeRaceUma) = False Then
                Return False
            End If

            ' The layout is built only after the move has succeeded, so the create below runs
            ' against a name that gfnTableMove has just handled.
            objNewTable = MfnGetFields()

            ' Unlike GfnUmaRaceTable, ERR_TABLE_EXIST gets no special case here: any TableCreate
            ' failure, including a live table that still exists, returns False.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvSeRaceUma, objNewTable) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' ★一時的(引越専用)
    ''' 2002年のデータのみ引越しをしなかったため、ここで処理する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>2004/02/14 作成</remarks>
    Public Shared Function GfnUmaRaceTableTransfer_4X0() As Boolean
        ' Copies rows from the backup table into the live table. It reads the name that
        ' GfnUmaRaceTableUpdate_4X0 passes to gfnTableMove as its target, so it belongs after that
        ' method.
        Dim udt_JvSeRaceUma As JVLink_Stluct_4X0.JV_SE_RACE_UMA
        Dim objSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing

        Try

            ' Upper bound 7 gives eight select entries. They are exactly the eight AMS_YES columns
            ' of MfnGetFields, in the same order.
            ReDim objSelInfo(7)

            '（年、月日、場コード、回次、日次、レース番号、馬番）
            objSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            ' Every entry passes an empty string as its second argument. Only the column names
            ' differ.
            objSelInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            objSelInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            objSelInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            objSelInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            objSelInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            objSelInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")
            objSelInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            ' The same select array is given for both source and destination. 555 equals the sum
            ' of the column widths in MfnGetFields, and "Year" names the first key column.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvSeRaceUma, objSelInfo, gstrTNM_JvSeRaceUma, _
                                                      objSelInfo, udt_JvSeRaceUma, 555, False, "Year", True) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

#End Region

#End Region

End Class
