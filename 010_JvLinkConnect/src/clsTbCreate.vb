' Builds, upgrades and migrates the database tables by calling each table class's own routine in a
' fixed order. Each sequence runs its calls one after another and returns False at the first call
' that reports False, so tables before that point stay as those routines left them and later ones
' are not reached. Exceptions from any call are rethrown to the caller. GfnSetFieldInfo and
' GfnSetSelectFieldInfo only package their arguments into DataFieldInfo and SelectInfo values.
' GfnJraVanTableTransfer_4X0 numbers its steps in the same table order that
' GfnJraVanTableUpdate_4X0 uses.
Option Strict On
Option Explicit On

Imports BriraRen.BriraRen

''' <summary>
''' Every member is Shared, so callers use these functions through the class name without creating
''' an instance.
''' </summary>
Public Class clsTbCreate
    '****************************************************************************
    '* 機能    : レジストリテーブル及びエラーログテーブル及びJRAVANテーブルの作成
    '* 機能説明: 
    '* 引数    : 
    '* 戻り値  : True  : 正常終了
    '*         : False : 異常終了
    '* 備考    : 
    '****************************************************************************
    Public Shared Function GfnJraVanTableCreate() As Boolean

        ' The whole sequence sits inside one Try, so the method returns True only after every step
        ' has reported True, and any exception raised inside a table routine reaches the caller,
        ' which must catch it.
        Try

            'TOKUUMAテーブル作成
            If clsJV_TK_TOKUUMA.GfnTokubetsuTourokuUmaTable = False Then
                ' Returning here skips every table below, and no created table is undone. A caller
                ' that retries after a False runs the whole list again from the top, including the
                ' routines that already succeeded.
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
                ' The table list continues in the same order used by GfnJraVanTableUpdate_4X0 and
                ' by the step numbers of GfnJraVanTableTransfer_4X0, where UMA is step 13.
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
                ' CC_INFO is last here and in the update list, and it is step 37 of the transfer.
                ' The three lists are separate, so a table added to one is not created, updated or
                ' transferred by the others.
                Return False
            End If

            ' Reached only when every call above returned True.
            Return True

        Catch ex As Exception

            ' Any exception from a table routine leaves this method here, so the caller sees an
            ' exception rather than a False for that case.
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
                                           Optional ByVal PeKey As PRIMARY_KEY = PRIMARY_KEY.NOT_KEY) _
                                           As DataFieldInfo

        ' A new DataFieldInfo is made on each call, so a caller building a list of field
        ' definitions gets one separate value per call.
        Dim stFieldInfo As New DataFieldInfo

        Try
            ' Values are copied directly with no trimming or range check, so PstrName and PlngSize
            ' are stored exactly as passed; for example, a size of 0 or a negative Long is kept as
            ' is.
            stFieldInfo.strFiledName = PstrName
            stFieldInfo.lngSize = PlngSize
            ' When PeKey is omitted, the field gets PRIMARY_KEY.NOT_KEY, so a key field needs its
            ' key value passed explicitly.
            stFieldInfo.enuPrimaryKey = PeKey

            Return stFieldInfo

        Catch ex As Exception
            ' The assignments above give nothing to catch beyond what the runtime raises, and
            ' anything caught is passed straight on.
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
                                                 Optional ByVal PstrValue As String = "") _
                                                 As SelectInfo

        ' Same pattern as GfnSetFieldInfo: each call produces a new SelectInfo holding a field
        ' name and the string to look for.
        Dim stSelectInfo As New SelectInfo

        Try

            stSelectInfo.strFiledName = PstrName
            ' With PstrValue omitted, the optional parameter's default is stored in strFindStr, so
            ' a call with only a field name still yields a filled SelectInfo.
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

        ' The steps run in a fixed order. DL_INFO must exist before its initial data is written,
        ' and the two image tables are created only after that seeding succeeds.
        Try

            'DL_INFOテーブル作成
            If clsDL_INFO.GfnDlInfoTable = False Then
                Return False
            End If

            '初期データ定義（DL_INFOテーブル)
            If clsTbCreate.GfnOriginalTableInitData = False Then
                ' Only a seeding failure is logged here, through clsDbCreate.gGalnoLio.GsbDebug. A
                ' False from any of the creation calls returns without a message from this method.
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

            ' True only when all four steps, creation of DL_INFO, its seeding and both image
            ' tables, succeeded.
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

        ' GfnOriginalTableCreate here and the one in clsTbCreateXml both reach
        ' clsDL_INFO.GfnSetInitData through this method, so a change here affects both creation
        ' paths.
        Try

            '原本、画像ファイルの初期データ定義
            If clsDL_INFO.GfnSetInitData = False Then
                ' The Boolean from clsDL_INFO.GfnSetInitData is passed through, and an exception
                ' from it is rethrown below.
                Return False
            End If

            Return True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' JRA-VANテーブル更新（010100～）
    ''' </summary>
    ''' <returns>True:正常終了 / False:異常終了</returns>
    ''' <remarks>V1.4.0のsctBaseディレクトリに対応する</remarks>
    Public Shared Function GfnJvLinkConnectUpdate_010100() As Boolean

        ' Delegates entirely to clsDL_INFO.GfnJvLinkConnectUpdate_010100, passing its Boolean
        ' result through unchanged.
        Try

            ' 初期データ定義（DL_INFOテーブル)
            If clsDL_INFO.GfnJvLinkConnectUpdate_010100 = False Then
                Return False
            End If

            Return True

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' JRA-VANテーブル更新（4.X.0以降）.
    ''' </summary>
    ''' <returns>True:正常終了 / False:異常終了</returns>
    ''' <remarks>-</remarks>
    Public Shared Function GfnJraVanTableUpdate_4X0() As Boolean

        ' Calls each table's _4X0 update routine in the same order as GfnJraVanTableCreate, then
        ' updates DL_INFO last. The first False stops the run, so an upgrade can be left partly
        ' done, and the caller learns only that some step failed, not which one.
        Try
            'TOKUUMAテーブル更新
            If clsJV_TK_TOKUUMA.GfnTokubetsuTourokuUmaTableUpdate_4X0 = False Then
                ' Later tables, including DL_INFO, are not updated once a step returns False.
                Return False
            End If

            'RACE_DETAILテーブル更新
            If clsJV_RA_RACE.GfnRaceDetailTableUpdate_4X0 = False Then
                Return False
            End If

            'UMA_RACEテーブル更新
            If clsJV_SE_RACE_UMA.GfnUmaRaceTableUpdate_4X0 = False Then
                Return False
            End If

            'HARAI_MODOSHIテーブル更新
            If clsJV_HR_PAY.GfnHaraiModoshiTableUpdate_4X0 = False Then
                Return False
            End If

            'HYOSU_1テーブル更新
            If clsJV_H1_HYOSU_ZENKAKE.GfnHyousu1TableUpdate_4X0 = False Then
                Return False
            End If

            'HYOSU_6テーブル更新
            If clsJV_H6_HYOSU_SANRENTAN.GfnHyousu6TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_1テーブル更新
            If clsJV_O1_ODDS_TANFUKUWAKU.GfnOdds1TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_2テーブル更新
            If clsJV_O2_ODDS_UMAREN.GfnOdds2TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_3テーブル更新
            If clsJV_O3_ODDS_WIDE.GfnOdds3TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_4テーブル更新
            If clsJV_O4_ODDS_UMATAN.GfnOdds4TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_5テーブル更新
            If clsJV_O5_ODDS_SANREN.GfnOdds5TableUpdate_4X0 = False Then
                Return False
            End If

            'ODDS_6テーブル更新
            If clsJV_O6_ODDS_SANRENTAN.GfnOdds6TableUpdate_4X0 = False Then
                Return False
            End If

            'UMAテーブル更新
            If clsJV_UM_UMA.GfnJvUmUmaTableUpdate_4X0 = False Then
                Return False
            End If

            'KISYUテーブル更新
            If clsJV_KS_KISYU.GfnKsKisyuTableUpdate_4X0 = False Then
                Return False
            End If

            'CHOKYOSHIテーブル更新
            If clsJV_CH_CHOKYOSI.GfnChChokyosiTableUpdate_4X0 = False Then
                Return False
            End If

            'BREEDERテーブル更新
            If clsJV_BR_BREEDER.GfnBrBreederTableUpdate_4X0 = False Then
                Return False
            End If

            'BANUSHIテーブル更新
            If clsJV_BN_BANUSI.GfnBnBanusiTableUpdate_4X0 = False Then
                Return False
            End If

            'HANSYOKUテーブル更新
            If clsJV_HN_HANSYOKU.GfnHnHansyokuTableUpdate_4X0 = False Then
                Return False
            End If

            'SANKUテーブル更新
            If clsJV_SK_SANKU.GfnSkSankuTableUpdate_4X0 = False Then
                Return False
            End If

            'CHAKUテーブル更新
            If clsJV_CK_CHAKU.GfnCkChakuTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_RA_RECORDテーブル更新
            If clsJV_RC_RECORD.GfnJvRcRecordTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_HAN_LOROテーブル更新
            If clsJV_HC_HANRO.GfnJvHcHanroTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_HSYUテーブル更新
            If clsJV_HS_SALE.GfnJvHsSaleTableUpdate_4X0 = False Then
                Return False
            End If

            'BAMEIORIGINテーブル更新
            If clsJV_HY_BAMEIORIGIN.GfnJvHyBameiOriginTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_YSCHEDULEテーブル更新
            If clsJV_YS_SCHEDULE.GfnJvYsScheduleTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_KEITOテーブル更新
            If clsJV_BT_KEITO.GfnJvBtKeitoTableUpdate_4X0 = False Then
                Return False
            End If

            'JV_COURSEテーブル更新
            If clsJV_CS_COURSE.GfnJvCsCourseTableUpdate_4X0 = False Then
                Return False
            End If

            'DM_INFOテーブル更新
            If clsJV_DM_INFO.GfnJvDmInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'TM_INFOテーブル更新
            If clsJV_TM_INFO.GfnJvTmInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'WF_INFOテーブル更新
            If clsJV_WF_INFO.GfnJvWfInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'JG_JOGAIBAテーブル更新
            If clsJV_JG_JOGAIBA.GfnJvJgJogaibaTableUpdate_4X0 = False Then
                Return False
            End If

            'WH_BATAIJYUテーブル更新
            If clsJV_WH_BATAIJYU.GfnJvWhBataijyuTableUpdate_4X0 = False Then
                Return False
            End If

            'WE_WEATHERテーブル更新
            If clsJV_WE_WEATHER.GfnJvWeWeatherTableUpdate_4X0 = False Then
                Return False
            End If

            'AV_INFOテーブル更新
            If clsJV_AV_INFO.GfnJvAvInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'JC_INFOテーブル更新
            If clsJV_JC_INFO.GfnJvJcInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'TC_INFOテーブル更新
            If clsJV_TC_INFO.GfnJvTcInfoTableUpdate_4X0 = False Then
                Return False
            End If

            'CC_INFOテーブル更新
            If clsJV_CC_INFO.GfnJvCcInfoTableUpdate_4X0 = False Then
                Return False
            End If

            '原本、画像ファイルの更新
            If clsDL_INFO.GfnDlInfoTableUpdate_4X0 = False Then
                Return False
            End If

            ' Reached only when all table updates and the DL_INFO update returned True.
            Return True
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' JRA-VANテーブル転送チェック.
    ''' </summary>
    ''' <returns>True:転送なし / False:転送あり.</returns>
    ''' <remarks>-</remarks>
    Public Shared Function GfnJraVanTableTransferCheck_4X0() As Boolean
        ' The result follows the finder directly: False when
        ' clsJvCommon.gfnTableFindStartsWith("JV4X0_") returns False, and True otherwise. The only
        ' input is the JV4X0_ name prefix.
        Try
            '既存テーブルにテーブル名（JV4X0_*）が存在しない場合
            If clsJvCommon.gfnTableFindStartsWith("JV4X0_") = False Then
                Return False
            End If
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JRA-VANテーブル転送（4.X.0以降）.
    ''' </summary>
    ''' <param name="PintProcCount">[in]プロセスカウント（0:全テーブル）</param>
    ''' <returns>True:正常終了 / False:異常終了</returns>
    ''' <remarks>-</remarks>
    Public Shared Function GfnJraVanTableTransfer_4X0(Optional ByVal PintProcCount As Integer = 0) As Boolean
        ' PintProcCount selects the work. A value of 0 runs steps 1 through 38 in order; any other
        ' value runs just that one step. For example, PintProcCount = 5 sets the counter to 5,
        ' runs the HYOSU_1 transfer and raises the counter to 6; the Loop While test then fails
        ' because PintProcCount is not 0, so True is returned after that single step.
        Try
            ' A separate counter is needed because the loop test keeps reading PintProcCount to
            ' tell an all-tables run from a single-step run.
            Dim intProcCount As Integer = PintProcCount
            Do
                ' Case numbers 1 to 37 follow the table order of GfnJraVanTableUpdate_4X0, and 38
                ' is DL_INFO, so renumbering a step changes which table a caller's PintProcCount
                ' selects.
                Select Case intProcCount
                    ' Step 0 does nothing, so an all-tables run, which starts the counter at 0,
                    ' makes its first real call on the second pass.
                    Case 0
                    Case 1
                        'TOKUUMAテーブル転送
                        If clsJV_TK_TOKUUMA.GfnTokubetsuTourokuUmaTableTransfer_4X0 = False Then
                            ' A False at any step returns at once, so later steps in an all-tables
                            ' run are skipped. Passing that step's number again retries only that
                            ' step, not the ones after it.
                            Return False
                        End If

                    Case 2
                        'RACE_DETAILテーブル転送
                        If clsJV_RA_RACE.GfnRaceDetailTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 3
                        'UMA_RACEテーブル転送
                        If clsJV_SE_RACE_UMA.GfnUmaRaceTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 4
                        'HARAI_MODOSHIテーブル転送
                        If clsJV_HR_PAY.GfnHaraiModoshiTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 5
                        'HYOSU_1テーブル転送
                        If clsJV_H1_HYOSU_ZENKAKE.GfnHyousu1TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 6
                        'HYOSU_6テーブル転送
                        If clsJV_H6_HYOSU_SANRENTAN.GfnHyousu6TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 7
                        'ODDS_1テーブル転送
                        If clsJV_O1_ODDS_TANFUKUWAKU.GfnOdds1TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 8
                        'ODDS_2テーブル転送
                        If clsJV_O2_ODDS_UMAREN.GfnOdds2TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 9
                        'ODDS_3テーブル転送
                        If clsJV_O3_ODDS_WIDE.GfnOdds3TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 10
                        'ODDS_4テーブル転送
                        If clsJV_O4_ODDS_UMATAN.GfnOdds4TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 11
                        'ODDS_5テーブル転送
                        If clsJV_O5_ODDS_SANREN.GfnOdds5TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 12
                        'ODDS_6テーブル転送
                        If clsJV_O6_ODDS_SANRENTAN.GfnOdds6TableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 13
                        'UMAテーブル転送
                        If clsJV_UM_UMA.GfnJvUmUmaTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 14
                        'KISYUテーブル転送
                        If clsJV_KS_KISYU.GfnKsKisyuTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 15
                        'CHOKYOSHIテーブル転送
                        If clsJV_CH_CHOKYOSI.GfnChChokyosiTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 16
                        'BREEDERテーブル転送
                        If clsJV_BR_BREEDER.GfnBrBreederTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 17
                        'BANUSHIテーブル転送
                        If clsJV_BN_BANUSI.GfnBnBanusiTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 18
                        'HANSYOKUテーブル転送
                        If clsJV_HN_HANSYOKU.GfnHnHansyokuTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 19
                        'SANKUテーブル転送
                        If clsJV_SK_SANKU.GfnSkSankuTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 20
                        'CHAKUテーブル転送
                        If clsJV_CK_CHAKU.GfnCkChakuTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 21
                        'JV_RA_RECORDテーブル転送
                        If clsJV_RC_RECORD.GfnJvRcRecordTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 22
                        'JV_HAN_LOROテーブル転送
                        If clsJV_HC_HANRO.GfnJvHcHanroTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 23
                        'JV_HSYUテーブル転送
                        If clsJV_HS_SALE.GfnJvHsSaleTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 24
                        'BAMEIORIGINテーブル転送
                        If clsJV_HY_BAMEIORIGIN.GfnJvHyBameiOriginTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 25
                        'JV_YSCHEDULEテーブル転送
                        If clsJV_YS_SCHEDULE.GfnJvYsScheduleTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 26
                        'JV_KEITOテーブル転送
                        If clsJV_BT_KEITO.GfnJvBtKeitoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 27
                        'JV_COURSEテーブル転送
                        If clsJV_CS_COURSE.GfnJvCsCourseTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 28
                        'DM_INFOテーブル転送
                        If clsJV_DM_INFO.GfnJvDmInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 29
                        'TM_INFOテーブル転送
                        If clsJV_TM_INFO.GfnJvTmInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 30
                        'WF_INFOテーブル転送
                        If clsJV_WF_INFO.GfnJvWfInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 31
                        'JG_JOGAIBAテーブル転送
                        If clsJV_JG_JOGAIBA.GfnJvJgJogaibaTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 32
                        'WH_BATAIJYUテーブル転送
                        If clsJV_WH_BATAIJYU.GfnJvWhBataijyuTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 33
                        'WE_WEATHERテーブル転送
                        If clsJV_WE_WEATHER.GfnJvWeWeatherTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 34
                        'AV_INFOテーブル転送
                        If clsJV_AV_INFO.GfnJvAvInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 35
                        'JC_INFOテーブル転送
                        If clsJV_JC_INFO.GfnJvJcInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 36
                        'TC_INFOテーブル転送
                        If clsJV_TC_INFO.GfnJvTcInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    Case 37
                        'CC_INFOテーブル転送
                        If clsJV_CC_INFO.GfnJvCcInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                    ' Step 38 handles DL_INFO, matching its last place in
                    ' GfnJraVanTableUpdate_4X0.
                    Case 38
                        '原本、画像ファイル転送
                        If clsDL_INFO.GfnDlInfoTableTransfer_4X0 = False Then
                            Return False
                        End If

                End Select

                ' In an all-tables run the counter goes 0, 1, … 38, which is 39 passes, and the
                ' loop ends when it reaches 39. In a single-step run it is also incremented, but
                ' the loop condition is already false, so the new value is not used.
                intProcCount += 1
            Loop While PintProcCount = 0 AndAlso intProcCount <= 38

            ' Also returned when PintProcCount lies outside 0 to 38, for example 39 or -1. No Case
            ' matches, nothing runs, and the loop ends after one pass.
            Return True

        Catch ex As Exception

            ' Exceptions from any transfer routine end the loop and pass to the caller, so steps
            ' after the failing one are not run.
            Throw ex

        End Try
    End Function

End Class
