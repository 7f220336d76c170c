' Provides table-building functions with the same create sequence, field and select helpers and
' original-table setup as clsTbCreate, but without its update and transfer routines. Here
' GfnSetFieldInfo and GfnSetSelectFieldInfo require every argument, with no default for the key or
' the search value. GfnOriginalTableCreate seeds DL_INFO through
' clsTbCreate.GfnOriginalTableInitData rather than through this class's method of the same name.
' As in clsTbCreate, each sequence returns False at the first failing step and rethrows
' exceptions.
Option Strict On
Option Explicit On

Imports BriraRen.BriraRen

''' <summary>
''' All members are Shared, so the class is used through its name without an instance.
''' </summary>
Public Class clsTbCreateXml
    '****************************************************************************
    '* 機能    : レジストリテーブル及びエラーログテーブル及びJRAVANテーブルの作成
    '* 機能説明: 
    '* 引数    : 
    '* 戻り値  : True  : 正常終了
    '*         : False : 異常終了
    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnJraVanTableCreate() As Boolean

        ' Same table order as clsTbCreate.GfnJraVanTableCreate. The two lists are separate code,
        ' so a table added to one is not created by the other.
        Try

            'TOKUUMAテーブル作成
            If clsJV_TK_TOKUUMA.GfnTokubetsuTourokuUmaTable = False Then
                ' The first False returns at once. Tables already created stay in place, and the
                ' remaining ones are not attempted.
                Return False
            End If

            'RACE_DETAILテーブル作成
            If clsJV_RA_RACE.GfnRaceDetailTable = False Then
                Return False
            End If

            'UMA_RACEテーブル作成
            If clsJV_SE_RACE_UMA.GfnUmaRaceTable = False Then
                Return False
            End If

            'HARAI_MODOSHIテーブル作成
            If clsJV_HR_PAY.GfnHaraiModoshiTable = False Then
                Return False
            End If

            'HYOSU_1テーブル作成
            If clsJV_H1_HYOSU_ZENKAKE.GfnHyousu1Table = False Then
                Return False
            End If

            'HYOSU_6テーブル作成
            If clsJV_H6_HYOSU_SANRENTAN.GfnHyousu6Table = False Then
                Return False
            End If

            'ODDS_1テーブル作成
            If clsJV_O1_ODDS_TANFUKUWAKU.GfnOdds1Table = False Then
                Return False
            End If

            'ODDS_2テーブル作成
            If clsJV_O2_ODDS_UMAREN.GfnOdds2Table = False Then
                Return False
            End If

            'ODDS_3テーブル作成
            If clsJV_O3_ODDS_WIDE.GfnOdds3Table = False Then
                Return False
            End If

            'ODDS_4テーブル作成
            If clsJV_O4_ODDS_UMATAN.GfnOdds4Table = False Then
                Return False
            End If

            'ODDS_5テーブル作成
            If clsJV_O5_ODDS_SANREN.GfnOdds5Table = False Then
                Return False
            End If

            'ODDS_6テーブル作成
            If clsJV_O6_ODDS_SANRENTAN.GfnOdds6Table = False Then
                Return False
            End If

            'UMAテーブル作成
            If clsJV_UM_UMA.GfnJvUmUmaTable = False Then
                Return False
            End If

            'KISYUテーブル作成
            If clsJV_KS_KISYU.GfnKsKisyuTable = False Then
                Return False
            End If

            'CHOKYOSHIテーブル作成
            If clsJV_CH_CHOKYOSI.GfnChChokyosiTable = False Then
                Return False
            End If

            'BREEDERテーブル作成
            If clsJV_BR_BREEDER.GfnBrBreederTable = False Then
                Return False
            End If

            'BANUSHIテーブル作成
            If clsJV_BN_BANUSI.GfnBnBanusiTable = False Then
                Return False
            End If

            'HANSYOKUテーブル作成
            If clsJV_HN_HANSYOKU.GfnHnHansyokuTable = False Then
                Return False
            End If

            'SANKUテーブル作成
            If clsJV_SK_SANKU.GfnSkSankuTable = False Then
                Return False
            End If

            'CHAKUテーブル作成
            If clsJV_CK_CHAKU.GfnCkChakuTable = False Then
                Return False
            End If

            'JV_RA_RECORDテーブル作成
            If clsJV_RC_RECORD.GfnJvRcRecordTable = False Then
                Return False
            End If

            'JV_HAN_LOROテーブル作成
            If clsJV_HC_HANRO.GfnJvHcHanroTable = False Then
                Return False
            End If

            'JV_HSYUテーブル作成
            If clsJV_HS_SALE.GfnJvHsSaleTable = False Then
                Return False
            End If

            'BAMEIORIGINテーブル作成
            If clsJV_HY_BAMEIORIGIN.GfnJvHyBameiOriginTable = False Then
                Return False
            End If

            'JV_YSCHEDULEテーブル作成
            If clsJV_YS_SCHEDULE.GfnJvYsScheduleTable = False Then
                Return False
            End If

            'JV_KEITOテーブル作成
            If clsJV_BT_KEITO.GfnJvBtKeitoTable = False Then
                Return False
            End If

            'JV_COURSEテーブル作成
            If clsJV_CS_COURSE.GfnJvCsCourseTable = False Then
                Return False
            End If

            'DM_INFOテーブル作成
            If clsJV_DM_INFO.GfnJvDmInfoTable = False Then
                Return False
            End If

            'TM_INFOテーブル作成
            If clsJV_TM_INFO.GfnJvTmInfoTable = False Then
                Return False
            End If

            'WF_INFOテーブル作成
            If clsJV_WF_INFO.GfnJvWfInfoTable = False Then
                Return False
            End If

            'JG_JOGAIBAテーブル作成
            If clsJV_JG_JOGAIBA.GfnJvJgJogaibaTable = False Then
                Return False
            End If

            'WH_BATAIJYUテーブル作成
            If clsJV_WH_BATAIJYU.GfnJvWhBataijyuTable = False Then
                Return False
            End If

            'WE_WEATHERテーブル作成
            If clsJV_WE_WEATHER.GfnJvWeWeatherTable = False Then
                Return False
            End If

            'AV_INFOテーブル作成
            If clsJV_AV_INFO.GfnJvAvInfoTable = False Then
                Return False
            End If

            'JC_INFOテーブル作成
            If clsJV_JC_INFO.GfnJvJcInfoTable = False Then
                Return False
            End If

            'TC_INFOテーブル作成
            If clsJV_TC_INFO.GfnJvTcInfoTable = False Then
                Return False
            End If

            'CC_INFOテーブル作成
            If clsJV_CC_INFO.GfnJvCcInfoTable = False Then
                ' CC_INFO is the last table, so reaching True below means every table routine in
                ' this list reported success.
                Return False
            End If

            Return True

        Catch ex As Exception

            ' Exceptions from any table routine are rethrown, so the caller must handle them
            ' separately from a False result.
            Throw ex

        End Try

    End Function

    '****************************************************************************
    '* 機能    : データファイル定義用構造体へ値をセット
    '* 機能説明: 
    '* 引数    : PstrName  : <I/ ><String>   フィールド名称
    '*         : PlngSize  : <I/ ><Long>     処理対象

    '* 戻り値  : データファイル定義用構造体に設定した値

    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnSetFieldInfo(ByVal PstrName As String, _
                                           ByVal PlngSize As Long, _
                                           ByVal PeKey As PRIMARY_KEY) _
                                           As DataFieldInfo

        ' A new DataFieldInfo is made per call. PeKey has no default here, so every caller states
        ' the key role of each field explicitly.
        Dim stFieldInfo As New DataFieldInfo

        Try
            stFieldInfo.strFiledName = PstrName
            stFieldInfo.lngSize = PlngSize
            ' Values are stored as passed, with no check on name or size.
            stFieldInfo.enuPrimaryKey = PeKey

            Return stFieldInfo

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '****************************************************************************
    '* 機能    : SELECT用構造体へ値をセット
    '* 機能説明: 
    '* 引数    : PstrName  : <I/ ><String>   フィールド名称
    '*         : PstrValue : <I/ ><String>   フィールド要素
    '* 戻り値  : SELECT用構造体へ値

    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnSetSelectFieldInfo(ByVal PstrName As String, _
                                                 ByVal PstrValue As String) _
                                                 As SelectInfo

        ' Each call yields a new SelectInfo. Unlike the clsTbCreate version, PstrValue must always
        ' be supplied.
        Dim stSelectInfo As New SelectInfo

        Try

            stSelectInfo.strFiledName = PstrName
            stSelectInfo.strFindStr = PstrValue

            Return stSelectInfo

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '****************************************************************************
    '* 機能    : 原本、画像ファテーブル作成
    '* 機能説明: 
    '* 引数    : 
    '* 戻り値  : True  : 正常終了
    '*         : False : 異常終了
    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnOriginalTableCreate() As Boolean

        ' DL_INFO must be created before it is seeded, and FUKU_IMG and COURSE_IMG follow only
        ' after seeding succeeds, so a False can leave DL_INFO without the image tables.
        Try

            'DL_INFOテーブル作成
            If clsDL_INFO.GfnDlInfoTable = False Then
                Return False
            End If

            '初期データ定義（DL_INFOテーブル)
            If clsTbCreate.GfnOriginalTableInitData = False Then
                ' Only the seeding failure is logged here; the other failing steps return False
                ' without a message from this method.
                clsDbCreate.gGalnoLio.GsbDebug("DL_INFOテーブルの初期データ設定に失敗しました。")
                Return False
            End If

            'FUKU_IMGテーブル作成
            If clsFUKU_IMG.GfnFukuImgTable = False Then
                Return False
            End If

            'COURSE_IMGテーブル作成
            If clsCOURSE_IMG.GfnCourseImgTable = False Then
                Return False
            End If

            ' True only when creation, seeding and both image tables all succeeded.
            Return True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '****************************************************************************
    '* 機能    : 原本、画像ファイルの初期データ定義（DL_INFOテーブル)
    '* 機能説明: 
    '* 引数    : 
    '* 戻り値  : True  : 正常終了
    '*         : False : 異常終了
    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnOriginalTableInitData() As Boolean

        ' Makes the same single call to clsDL_INFO.GfnSetInitData as clsTbCreate's version.
        ' GfnOriginalTableCreate above does not use it.
        Try

            '原本、画像ファイルの初期データ定義
            If clsDL_INFO.GfnSetInitData = False Then
                Return False
            End If

            ' Reached only when the seeding call returned True.
            Return True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

End Class
