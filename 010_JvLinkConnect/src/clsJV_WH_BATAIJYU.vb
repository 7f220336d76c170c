' Defines the column layout of the horse-weight table and creates that table, and also rebuilds
' the table and copies its rows back into it. MfnGetFields builds the 101-entry field list that
' both creation paths pass to clsDbCreate.gBriraRen.TableCreate. GfnJvWhBataijyuTable creates the
' table and treats an existing table as success. GfnJvWhBataijyuTableUpdate_4X0 renames the
' current table to the backup name and recreates it empty. GfnJvWhBataijyuTableTransfer_4X0 then
' copies rows from that backup into the new table, so it must run after the update. All methods
' read the two shared table-name fields.
Option Strict Off
Option Explicit On
Imports BriraRen.BriraRen
Imports BriraRenDiv.BriraRenDiv
Imports GalnoLio.GalnoLio

''' <summary>
''' Every member is Shared, so no instance is needed. The two name fields are Public Shared and not
''' ReadOnly, so assigning either one changes the table every method below works on.
''' </summary>
Public Class clsJV_WH_BATAIJYU
#Region " 構造体定義"
    ''' <summary>   馬体重   </summary>
    Public Shared gstrTNM_JvWhBataijyu As String = "JV_WH_BATAIJYU"
    ''' <summary>   馬体重退避用   </summary>
    Public Shared gstrTNM_BkupJvWhBataijyu As String = "JV4X0_WH_BATAIJYU"
#End Region
#Region " プロパティー "

#End Region
#Region " コンストラクタ破棄 "
#End Region

#Region " 構造体定義"
    ''' <summary>
    ''' JV_WH_BATAIJYUテーブル作成
    ''' </summary>
    ''' <returns>
    ''' True:　テーブルの作成に成功
    ''' False:テーブルの作成に失敗
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GfnJvWhBataijyuTable() As Boolean
        Dim tstrFieldInfo() As DataFieldInfo = Nothing
        Try
            ' The field list is rebuilt on every call, so a change to MfnGetFields takes effect
            ' the next time a table is created.
            tstrFieldInfo = MfnGetFields()
            ' TableCreate returns False on any failure, and ErrCode is read right after it to find
            ' out which failure occurred.
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvWhBataijyu, tstrFieldInfo) = False Then
                ' An already existing table counts as success, so repeated calls at startup return
                ' True. The existing table's columns are not compared with the list just built.
                If clsDbCreate.gBriraRen.ErrCode = ERR_STATUS.ERR_TABLE_EXIST Then
                    Return True
                End If
                ' Any other creation error is reported as False, not thrown.
                Return False
            End If
            ' Reached only when TableCreate itself returned True.
            Return True
        Catch ex As Exception
            ' Exceptions from building the fields or from the database layer are not handled here;
            ' they propagate to the caller.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' テーブルのフィールド情報の取得
    ''' </summary>
    ''' <returns>
    ''' テーブル定義      
    ''' </returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As DataFieldInfo()
        Dim tstrFieldInfo() As DataFieldInfo = Nothing
        Try
            ' ReDim with upper bound 100 gives 101 slots, indices 0 through 100, and each one is
            ' filled below, so adding a column means raising this bound too. Layout: 0–2 record
            ' header, 3–8 the six race-identifying columns, 9 announcement time, then 18 groups of
            ' five per horse starting at 10 + 5*(n-1), so horse 18 uses 95–99, and 100 is crlf.
            ReDim tstrFieldInfo(100)
            '-------------------------------------------------
            'レコード切り分け用項目(共通項目1) 
            '-------------------------------------------------
            'レコード種別ID
            tstrFieldInfo(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, PRIMARY_KEY.PKF_NONE)
            'データ区分
            tstrFieldInfo(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, PRIMARY_KEY.PKF_NONE)
            'データ作成ID
            tstrFieldInfo(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, PRIMARY_KEY.PKF_NONE)
            '-------------------------------------------------
            'レコード切り分け用項目(共通項目２) 
            '-------------------------------------------------
            '年
            tstrFieldInfo(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, PRIMARY_KEY.PKF_SEARCH)
            '月日
            tstrFieldInfo(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, PRIMARY_KEY.PKF_SEARCH)
            '場コード
            tstrFieldInfo(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, PRIMARY_KEY.PKF_SEARCH)
            '開催回(第N回)
            tstrFieldInfo(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, PRIMARY_KEY.PKF_SEARCH)
            '開催日目(N日目)
            tstrFieldInfo(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, PRIMARY_KEY.PKF_SEARCH)
            '競争番号
            tstrFieldInfo(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, PRIMARY_KEY.PKF_SEARCH)
            '-------------------------------------------------
            'データ項目 
            '-------------------------------------------------
            '発表時刻(月日時分)
            tstrFieldInfo(9) = clsTbCreate.GfnSetFieldInfo("HappyoTime", 8, PRIMARY_KEY.PKF_NONE)

            '馬番1
            tstrFieldInfo(10) = clsTbCreate.GfnSetFieldInfo("Umaban1", 2, PRIMARY_KEY.PKF_NONE)
            '馬名1
            tstrFieldInfo(11) = clsTbCreate.GfnSetFieldInfo("Bamei1", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重1
            tstrFieldInfo(12) = clsTbCreate.GfnSetFieldInfo("BaTaijyu1", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号1
            tstrFieldInfo(13) = clsTbCreate.GfnSetFieldInfo("ZogenFugo1", 1, PRIMARY_KEY.PKF_NONE)
            '増減差1
            tstrFieldInfo(14) = clsTbCreate.GfnSetFieldInfo("ZogenSa1", 3, PRIMARY_KEY.PKF_NONE)
            '馬番2
            tstrFieldInfo(15) = clsTbCreate.GfnSetFieldInfo("Umaban2", 2, PRIMARY_KEY.PKF_NONE)
            '馬名2
            tstrFieldInfo(16) = clsTbCreate.GfnSetFieldInfo("Bamei2", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重2
            tstrFieldInfo(17) = clsTbCreate.GfnSetFieldInfo("BaTaijyu2", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号2
            tstrFieldInfo(18) = clsTbCreate.GfnSetFieldInfo("ZogenFugo2", 1, PRIMARY_KEY.PKF_NONE)
            '増減差2
            tstrFieldInfo(19) = clsTbCreate.GfnSetFieldInfo("ZogenSa2", 3, PRIMARY_KEY.PKF_NONE)
            '馬番3
            tstrFieldInfo(20) = clsTbCreate.GfnSetFieldInfo("Umaban3", 2, PRIMARY_KEY.PKF_NONE)
            '馬名3
            tstrFieldInfo(21) = clsTbCreate.GfnSetFieldInfo("Bamei3", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重3
            tstrFieldInfo(22) = clsTbCreate.GfnSetFieldInfo("BaTaijyu3", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号3
            tstrFieldInfo(23) = clsTbCreate.GfnSetFieldInfo("ZogenFugo3", 1, PRIMARY_KEY.PKF_NONE)
            '増減差3
            tstrFieldInfo(24) = clsTbCreate.GfnSetFieldInfo("ZogenSa3", 3, PRIMARY_KEY.PKF_NONE)
            '馬番4
            tstrFieldInfo(25) = clsTbCreate.GfnSetFieldInfo("Umaban4", 2, PRIMARY_KEY.PKF_NONE)
            '馬名4
            tstrFieldInfo(26) = clsTbCreate.GfnSetFieldInfo("Bamei4", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重4
            tstrFieldInfo(27) = clsTbCreate.GfnSetFieldInfo("BaTaijyu4", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号4
            tstrFieldInfo(28) = clsTbCreate.GfnSetFieldInfo("ZogenFugo4", 1, PRIMARY_KEY.PKF_NONE)
            '増減差4
            tstrFieldInfo(29) = clsTbCreate.GfnSetFieldInfo("ZogenSa4", 3, PRIMARY_KEY.PKF_NONE)
            '馬番5
            tstrFieldInfo(30) = clsTbCreate.GfnSetFieldInfo("Umaban5", 2, PRIMARY_KEY.PKF_NONE)
            '馬名5
            tstrFieldInfo(31) = clsTbCreate.GfnSetFieldInfo("Bamei5", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重5
            tstrFieldInfo(32) = clsTbCreate.GfnSetFieldInfo("BaTaijyu5", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号5
            tstrFieldInfo(33) = clsTbCreate.GfnSetFieldInfo("ZogenFugo5", 1, PRIMARY_KEY.PKF_NONE)
            '増減差5
            tstrFieldInfo(34) = clsTbCreate.GfnSetFieldInfo("ZogenSa5", 3, PRIMARY_KEY.PKF_NONE)
            '馬番6
            tstrFieldInfo(35) = clsTbCreate.GfnSetFieldInfo("Umaban6", 2, PRIMARY_KEY.PKF_NONE)
            '馬名6
            tstrFieldInfo(36) = clsTbCreate.GfnSetFieldInfo("Bamei6", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重6
            tstrFieldInfo(37) = clsTbCreate.GfnSetFieldInfo("BaTaijyu6", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号6
            tstrFieldInfo(38) = clsTbCreate.GfnSetFieldInfo("ZogenFugo6", 1, PRIMARY_KEY.PKF_NONE)
            '増減差6
            tstrFieldInfo(39) = clsTbCreate.GfnSetFieldInfo("ZogenSa6", 3, PRIMARY_KEY.PKF_NONE)
            '馬番7
            tstrFieldInfo(40) = clsTbCreate.GfnSetFieldInfo("Umaban7", 2, PRIMARY_KEY.PKF_NONE)
            '馬名7
            tstrFieldInfo(41) = clsTbCreate.GfnSetFieldInfo("Bamei7", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重7
            tstrFieldInfo(42) = clsTbCreate.GfnSetFieldInfo("BaTaijyu7", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号7
            tstrFieldInfo(43) = clsTbCreate.GfnSetFieldInfo("ZogenFugo7", 1, PRIMARY_KEY.PKF_NONE)
            '増減差7
            tstrFieldInfo(44) = clsTbCreate.GfnSetFieldInfo("ZogenSa7", 3, PRIMARY_KEY.PKF_NONE)
            '馬番8
            tstrFieldInfo(45) = clsTbCreate.GfnSetFieldInfo("Umaban8", 2, PRIMARY_KEY.PKF_NONE)
            '馬名8
            tstrFieldInfo(46) = clsTbCreate.GfnSetFieldInfo("Bamei8", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重8
            tstrFieldInfo(47) = clsTbCreate.GfnSetFieldInfo("BaTaijyu8", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号8
            tstrFieldInfo(48) = clsTbCreate.GfnSetFieldInfo("ZogenFugo8", 1, PRIMARY_KEY.PKF_NONE)
            '増減差8
            tstrFieldInfo(49) = clsTbCreate.GfnSetFieldInfo("ZogenSa8", 3, PRIMARY_KEY.PKF_NONE)
            '馬番9
            tstrFieldInfo(50) = clsTbCreate.GfnSetFieldInfo("Umaban9", 2, PRIMARY_KEY.PKF_NONE)
            '馬名9
            tstrFieldInfo(51) = clsTbCreate.GfnSetFieldInfo("Bamei9", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重9
            tstrFieldInfo(52) = clsTbCreate.GfnSetFieldInfo("BaTaijyu9", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号9
            tstrFieldInfo(53) = clsTbCreate.GfnSetFieldInfo("ZogenFugo9", 1, PRIMARY_KEY.PKF_NONE)
            '増減差9
            tstrFieldInfo(54) = clsTbCreate.GfnSetFieldInfo("ZogenSa9", 3, PRIMARY_KEY.PKF_NONE)
            '馬番10
            tstrFieldInfo(55) = clsTbCreate.GfnSetFieldInfo("Umaban10", 2, PRIMARY_KEY.PKF_NONE)
            '馬名10
            tstrFieldInfo(56) = clsTbCreate.GfnSetFieldInfo("Bamei10", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重10
            tstrFieldInfo(57) = clsTbCreate.GfnSetFieldInfo("BaTaijyu10", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号10
            tstrFieldInfo(58) = clsTbCreate.GfnSetFieldInfo("ZogenFugo10", 1, PRIMARY_KEY.PKF_NONE)
            '増減差10
            tstrFieldInfo(59) = clsTbCreate.GfnSetFieldInfo("ZogenSa10", 3, PRIMARY_KEY.PKF_NONE)
            '馬番11
            tstrFieldInfo(60) = clsTbCreate.GfnSetFieldInfo("Umaban11", 2, PRIMARY_KEY.PKF_NONE)
            '馬名11
            tstrFieldInfo(61) = clsTbCreate.GfnSetFieldInfo("Bamei11", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重11
            tstrFieldInfo(62) = clsTbCreate.GfnSetFieldInfo("BaTaijyu11", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号11
            tstrFieldInfo(63) = clsTbCreate.GfnSetFieldInfo("ZogenFugo11", 1, PRIMARY_KEY.PKF_NONE)
            '増減差11
            tstrFieldInfo(64) = clsTbCreate.GfnSetFieldInfo("ZogenSa11", 3, PRIMARY_KEY.PKF_NONE)
            '馬番12
            tstrFieldInfo(65) = clsTbCreate.GfnSetFieldInfo("Umaban12", 2, PRIMARY_KEY.PKF_NONE)
            '馬名12
            tstrFieldInfo(66) = clsTbCreate.GfnSetFieldInfo("Bamei12", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重12
            tstrFieldInfo(67) = clsTbCreate.GfnSetFieldInfo("BaTaijyu12", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号12
            tstrFieldInfo(68) = clsTbCreate.GfnSetFieldInfo("ZogenFugo12", 1, PRIMARY_KEY.PKF_NONE)
            '増減差12
            tstrFieldInfo(69) = clsTbCreate.GfnSetFieldInfo("ZogenSa12", 3, PRIMARY_KEY.PKF_NONE)
            '馬番13
            tstrFieldInfo(70) = clsTbCreate.GfnSetFieldInfo("Umaban13", 2, PRIMARY_KEY.PKF_NONE)
            '馬名13
            tstrFieldInfo(71) = clsTbCreate.GfnSetFieldInfo("Bamei13", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重13
            tstrFieldInfo(72) = clsTbCreate.GfnSetFieldInfo("BaTaijyu13", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号13
            tstrFieldInfo(73) = clsTbCreate.GfnSetFieldInfo("ZogenFugo13", 1, PRIMARY_KEY.PKF_NONE)
            '増減差13
            tstrFieldInfo(74) = clsTbCreate.GfnSetFieldInfo("ZogenSa13", 3, PRIMARY_KEY.PKF_NONE)
            '馬番14
            tstrFieldInfo(75) = clsTbCreate.GfnSetFieldInfo("Umaban14", 2, PRIMARY_KEY.PKF_NONE)
            '馬名14
            tstrFieldInfo(76) = clsTbCreate.GfnSetFieldInfo("Bamei14", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重14
            tstrFieldInfo(77) = clsTbCreate.GfnSetFieldInfo("BaTaijyu14", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号14
            tstrFieldInfo(78) = clsTbCreate.GfnSetFieldInfo("ZogenFugo14", 1, PRIMARY_KEY.PKF_NONE)
            '増減差14
            tstrFieldInfo(79) = clsTbCreate.GfnSetFieldInfo("ZogenSa14", 3, PRIMARY_KEY.PKF_NONE)
            '馬番15
            tstrFieldInfo(80) = clsTbCreate.GfnSetFieldInfo("Umaban15", 2, PRIMARY_KEY.PKF_NONE)
            '馬名15
            tstrFieldInfo(81) = clsTbCreate.GfnSetFieldInfo("Bamei15", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重15
            tstrFieldInfo(82) = clsTbCreate.GfnSetFieldInfo("BaTaijyu15", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号15
            tstrFieldInfo(83) = clsTbCreate.GfnSetFieldInfo("ZogenFugo15", 1, PRIMARY_KEY.PKF_NONE)
            '増減差15
            tstrFieldInfo(84) = clsTbCreate.GfnSetFieldInfo("ZogenSa15", 3, PRIMARY_KEY.PKF_NONE)
            '馬番16
            tstrFieldInfo(85) = clsTbCreate.GfnSetFieldInfo("Umaban16", 2, PRIMARY_KEY.PKF_NONE)
            '馬名16
            tstrFieldInfo(86) = clsTbCreate.GfnSetFieldInfo("Bamei16", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重16
            tstrFieldInfo(87) = clsTbCreate.GfnSetFieldInfo("BaTaijyu16", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号16
            tstrFieldInfo(88) = clsTbCreate.GfnSetFieldInfo("ZogenFugo16", 1, PRIMARY_KEY.PKF_NONE)
            '増減差16
            tstrFieldInfo(89) = clsTbCreate.GfnSetFieldInfo("ZogenSa16", 3, PRIMARY_KEY.PKF_NONE)
            '馬番17
            tstrFieldInfo(90) = clsTbCreate.GfnSetFieldInfo("Umaban17", 2, PRIMARY_KEY.PKF_NONE)
            '馬名17
            tstrFieldInfo(91) = clsTbCreate.GfnSetFieldInfo("Bamei17", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重17
            tstrFieldInfo(92) = clsTbCreate.GfnSetFieldInfo("BaTaijyu17", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号17
            tstrFieldInfo(93) = clsTbCreate.GfnSetFieldInfo("ZogenFugo17", 1, PRIMARY_KEY.PKF_NONE)
            '増減差17
            tstrFieldInfo(94) = clsTbCreate.GfnSetFieldInfo("ZogenSa17", 3, PRIMARY_KEY.PKF_NONE)
            '馬番18
            tstrFieldInfo(95) = clsTbCreate.GfnSetFieldInfo("Umaban18", 2, PRIMARY_KEY.PKF_NONE)
            '馬名18
            tstrFieldInfo(96) = clsTbCreate.GfnSetFieldInfo("Bamei18", 36, PRIMARY_KEY.PKF_NONE)
            '馬体重18
            tstrFieldInfo(97) = clsTbCreate.GfnSetFieldInfo("BaTaijyu18", 3, PRIMARY_KEY.PKF_NONE)
            '増減符号18
            tstrFieldInfo(98) = clsTbCreate.GfnSetFieldInfo("ZogenFugo18", 1, PRIMARY_KEY.PKF_NONE)
            '増減差18
            tstrFieldInfo(99) = clsTbCreate.GfnSetFieldInfo("ZogenSa18", 3, PRIMARY_KEY.PKF_NONE)
            'CRLF
            tstrFieldInfo(100) = clsTbCreate.GfnSetFieldInfo("crlf", 2, PRIMARY_KEY.PKF_NONE)

            ' Summing the widths gives 847: header 2+1+8 = 11, race columns 4+4+2+2+2+2 = 16,
            ' announcement time 8, each horse group 2+36+3+1+3 = 45 times 18 = 810, and crlf 2.
            ' The only columns flagged PKF_SEARCH are Year, MonthDay, JyoCD, Kaiji, Nichiji and
            ' RaceNum, the same six the transfer method selects on.
            Return tstrFieldInfo
        Catch ex As Exception
            ' Exceptions are passed on to GfnJvWhBataijyuTable or GfnJvWhBataijyuTableUpdate_4X0
            ' unchanged.
            Throw ex
        End Try
    End Function
#End Region
#Region " テーブルチェンジ1.1->2.0関連 "
    ''' <summary>
    ''' JV_WH_BATAIJYUテーブル作成
    ''' </summary>
    ''' <returns>
    ''' True:　テーブルの作成に成功
    ''' False:テーブルの作成に失敗
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GfnJvWhBataijyuTableUpdate_4X0() As Boolean
        Dim tstrFieldInfo() As DataFieldInfo = Nothing
        Try
            ' The current table is first moved to the backup name, so its rows survive for the
            ' transfer step. If the move fails, the method returns False before anything is
            ' recreated.
            If clsJvCommon.gfnTableMove(gstrTNM_JvWhBataijyu, gstrTNM_BkupJvWhBataijyu) = False Then Return False

            ' The new table gets exactly the same layout as GfnJvWhBataijyuTable builds, because
            ' both use MfnGetFields.
            tstrFieldInfo = MfnGetFields()
            ' Unlike GfnJvWhBataijyuTable, this does not check ErrCode, so an already existing
            ' table here also returns False. At that point the original table has already been
            ' moved to the backup name.
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvWhBataijyu, tstrFieldInfo) = False Then Return False

            ' True means both the move and the re-creation succeeded; no rows have been copied
            ' yet.
            Return True
        Catch ex As Exception
            ' Exceptions from the move or the creation propagate to the caller, and nothing is
            ' undone.
            Throw ex
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Copies rows from the backup table into the recreated table. It depends on
    ''' GfnJvWhBataijyuTableUpdate_4X0 having run first, since the source is the table that method
    ''' renamed. Returns False when the transfer call reports failure.
    ''' </summary>
    Public Shared Function GfnJvWhBataijyuTableTransfer_4X0() As Boolean
        Dim tstrSelectInfo() As SelectInfo = Nothing
        ' A fresh instance of the 4X0 structure is created and passed to the transfer call
        ' together with the field lists.
        Dim tstrData As JVLink_Stluct_4X0.JV_WH_BATAIJYU : tstrData = New JVLink_Stluct_4X0.JV_WH_BATAIJYU
        Try

            ' Upper bound 5 gives six entries, indices 0–5. They name the same six
            ' race-identifying columns that MfnGetFields flags PKF_SEARCH, each with an empty
            ' second argument.
            ReDim tstrSelectInfo(5)
            '年
            tstrSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            '月日
            tstrSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            '場コード
            tstrSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            '開催回(第N回)
            tstrSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            '開催日目(N日目)
            tstrSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            '競争番号
            tstrSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The same selection array is used for both the source and destination tables, because
            ' the two tables share the column names built by MfnGetFields. 847 equals the sum of
            ' the field widths in MfnGetFields, so that sum must be updated here whenever a column
            ' width changes. The remaining arguments False, "" and True are passed as they are.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvWhBataijyu, tstrSelectInfo, gstrTNM_JvWhBataijyu, tstrSelectInfo, tstrData, 847, False, "", True) = False Then Return False

            ' Reached only when the transfer call returned True.
            Return True
        Catch ex As Exception
            ' Exceptions from the transfer propagate unchanged, and rows already copied stay in
            ' the new table.
            Throw ex
        Finally
        End Try
    End Function
#End Region

End Class
