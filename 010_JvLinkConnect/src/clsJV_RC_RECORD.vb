' Creates and migrates the database table that holds the record-time data rows, through the shared
' table-creation object in clsDbCreate. MfnGetFields is the single source of column definitions,
' and both the first-time creation and the rebuild use it, so the two paths always yield the same
' layout. Migration is a two-step sequence: GfnJvRcRecordTableUpdate_4X0 renames the live table to
' the backup name and creates an empty table with the current layout.
' GfnJvRcRecordTableTransfer_4X0 then copies rows from that backup into the new table, so it
' depends on the rename having already happened.
Option Explicit On

Imports BriraRen
Imports AxJVDTLabLib


''' <summary>
''' Holds only shared members, so callers use it without creating an instance; the two table names
''' below are the state the create, rebuild and transfer methods share.
''' </summary>
Public Class clsJV_RC_RECORD
    '━━━━━━━━━━━━━━━━━━━━ 定数定義 ━━━━━━━━━━━━━━━━━━━━
    Public Shared gstrTNM_JvRcRecord As String = "JV_RC_RECORD"
    ''' <summary>
    ''' Backup name for the live table during migration: the rebuild moves the table here and the
    ''' transfer reads from here.
    ''' </summary>
    Public Shared gstrTNM_BkupJvRcRecord As String = "JV4X0_RC_RECORD"

    '	.機能:	各種統計テーブル作成処理
    '	.返却:	True: 作成成功    , False:作成失敗
    Public Shared Function GfnJvRcRecordTable() As Boolean
        ' Creates the live table if it is not there yet and treats an already existing table as
        ' success, so the call can repeat at every start without failing.
        Dim AryFields() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Try
            AryFields = MfnGetFields()
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvRcRecord, AryFields) Then
                ' Only the table-exists error code is accepted; any other creation failure returns
                ' False to the caller.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    Return True '既存データ
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Exceptions are not handled here and pass up to the caller.
            Throw ex
        End Try
    End Function

    '	.機能:	フィールド設定
    '	.返却:	データフィールド
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Builds one field definition per column, each slot placed by its JvRcRecordF value, so
        ' the stored column order follows the enum and not the order of the assignments below.
        Dim AryFields() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Try
            '項目数分の領域確保
            ReDim AryFields(JvRcRecordF.crlf)
            AryFields(JvRcRecordF.RecordSpec) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2) '        'RecordSpec          X(2)        レコード種別ID
            AryFields(JvRcRecordF.DataKubun) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1) '          'DataKubun          X(1)        データ区分     
            AryFields(JvRcRecordF.MakeDate) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8) '            'MakeDate           X(8)        データ作成年月日
            ' Eleven columns carry PRIMARY_KEY.KEY: RecInfoKubun, Year, MonthDay, JyoCD, Kaiji,
            ' Nichiji, RaceNum, TokuNum, SyubetuCD, Kyori and TrackCD. Together they identify a
            ' row, and the transfer method selects on the same eleven names.
            AryFields(JvRcRecordF.RecInfoKubun) = clsTbCreate.GfnSetFieldInfo("RecInfoKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.KEY) '       'レコードデータ情報区分 X(1)
            AryFields(JvRcRecordF.Year) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY) '                'Year                9(4)        開催年               
            AryFields(JvRcRecordF.MonthDay) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY) '          'Monthday            9(4)       開催月日           
            AryFields(JvRcRecordF.JyoCD) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '                'JyoCD               X(2)       場コード           
            AryFields(JvRcRecordF.Kaiji) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '                'Kaiji               9(2)       開催回[第N回]  
            AryFields(JvRcRecordF.Nichiji) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '             'Nichiji             9(2)       開催日目[N日目]        
            AryFields(JvRcRecordF.RaceNum) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '             'RaceNum             9(2)       レース番号           
            AryFields(JvRcRecordF.TokuNum) = clsTbCreate.GfnSetFieldInfo("TokuNum", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY) '             'TokuNum             X(4)       特別競走番号
            ' Hondai is a plain 60-character column and has no key flag, so two rows cannot differ
            ' only in this value.
            AryFields(JvRcRecordF.Hondai) = clsTbCreate.GfnSetFieldInfo("Hondai", 60) '                '本題               
            AryFields(JvRcRecordF.GradeCD) = clsTbCreate.GfnSetFieldInfo("GradeCD", 1) '               'GradeCD            X(1)       競走条件コード
            AryFields(JvRcRecordF.SyubetuCD) = clsTbCreate.GfnSetFieldInfo("SyubetuCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '           'SyubetuCD          9(2)        競走種別コード
            AryFields(JvRcRecordF.Kyori) = clsTbCreate.GfnSetFieldInfo("Kyori", 4, BriraRen.BriraRen.PRIMARY_KEY.KEY) '                  'Kyori               9(4)        距離                   
            AryFields(JvRcRecordF.TrackCD) = clsTbCreate.GfnSetFieldInfo("TrackCD", 2, BriraRen.BriraRen.PRIMARY_KEY.KEY) '             '       TrackCD             9(2)        トラックコード   
            ' RecKubun is not part of the key, so a row that already exists for the same race
            ' conditions has this value replaced rather than stored as a second row.
            AryFields(JvRcRecordF.RecKubun) = clsTbCreate.GfnSetFieldInfo("RecKubun", 1)
            AryFields(JvRcRecordF.RecTime) = clsTbCreate.GfnSetFieldInfo("RecTime", 4) '                 'RecTime             9(4)        レコードタイム
            AryFields(JvRcRecordF.TenkoCD) = clsTbCreate.GfnSetFieldInfo("TenkoCD", 1) '                  'TenkoCD             9(1)        天候コード           
            AryFields(JvRcRecordF.SibaBabaCD) = clsTbCreate.GfnSetFieldInfo("SibaBabaCD", 1) '         'SibaBabaCD          9(1)        芝馬場状態コード
            AryFields(JvRcRecordF.DirtBabaCD) = clsTbCreate.GfnSetFieldInfo("DirtBabaCD", 1) '         'DirtBabaCD          9(1)        ダート馬場状態コード
            ' Three horse blocks follow, suffixed 1, 2 and 3, each with the same nine widths:
            ' 10+36+2+1+5+34+3+5+34 = 130 characters per block, 390 for all three.
            AryFields(JvRcRecordF.KettoNum1) = clsTbCreate.GfnSetFieldInfo("KettoNum1", 10) '          'KettoNum1           X(10)       血統登録番号           
            AryFields(JvRcRecordF.Bamei1) = clsTbCreate.GfnSetFieldInfo("Bamei1", 36) '                'Bamei1              X(36)       馬名
            AryFields(JvRcRecordF.UmaKigoCD1) = clsTbCreate.GfnSetFieldInfo("UmaKigoCD1", 2) '         'UmaKigoCD1          X(2)        馬記号コード                                                              
            AryFields(JvRcRecordF.SexCD1) = clsTbCreate.GfnSetFieldInfo("SexCD1", 1) '                'SexCD1              X(1)        性別コード                                                       
            AryFields(JvRcRecordF.ChokyosiCode1) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode1", 5) '  'ChokyosiCode1       X(5)        調教師コード                                                              
            AryFields(JvRcRecordF.ChokyosiName1) = clsTbCreate.GfnSetFieldInfo("ChokyosiName1", 34) ' 'ChokyosiName1       X(34)       調教師名                                                       
            AryFields(JvRcRecordF.Futan1) = clsTbCreate.GfnSetFieldInfo("Futan1", 3) '                'Futan1              9(3)        負担重量                                                              
            AryFields(JvRcRecordF.KisyuCode1) = clsTbCreate.GfnSetFieldInfo("KisyuCode1", 5) '        'KisyuCode1          X(5)        騎手コード                                                              
            AryFields(JvRcRecordF.KisyuName1) = clsTbCreate.GfnSetFieldInfo("KisyuName1", 34) '       'KisyuName1          X(34)       騎手名                                                       
            AryFields(JvRcRecordF.KettoNum2) = clsTbCreate.GfnSetFieldInfo("KettoNum2", 10) '          'KettoNum2           X(10)       血統登録番号                                                              
            AryFields(JvRcRecordF.Bamei2) = clsTbCreate.GfnSetFieldInfo("Bamei2", 36) '                'Bamei2              X(36)       馬名                                                                
            AryFields(JvRcRecordF.UmaKigoCD2) = clsTbCreate.GfnSetFieldInfo("UmaKigoCD2", 2) '         'UmaKigoCD2          X(2)        馬記号コード                                                              
            AryFields(JvRcRecordF.SexCD2) = clsTbCreate.GfnSetFieldInfo("SexCD2", 1) '                'SexCD2              X(1)        性別コード                                                       
            AryFields(JvRcRecordF.ChokyosiCode2) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode2", 5) '  'ChokyosiCode2       X(5)        調教師コード                                                              
            AryFields(JvRcRecordF.ChokyosiName2) = clsTbCreate.GfnSetFieldInfo("ChokyosiName2", 34) ' 'ChokyosiName2       X(34)       調教師名                                                       
            AryFields(JvRcRecordF.Futan2) = clsTbCreate.GfnSetFieldInfo("Futan2", 3) '                'Futan2              9(3)        負担重量                                                              
            AryFields(JvRcRecordF.KisyuCode2) = clsTbCreate.GfnSetFieldInfo("KisyuCode2", 5) '        'KisyuCode2          X(5)        騎手コード                                                              
            AryFields(JvRcRecordF.KisyuName2) = clsTbCreate.GfnSetFieldInfo("KisyuName2", 34) '       'KisyuName2          X(34)       騎手名                                                       
            AryFields(JvRcRecordF.KettoNum3) = clsTbCreate.GfnSetFieldInfo("KettoNum3", 10) '          'KettoNum3           X(10)       血統登録番号                                                              
            AryFields(JvRcRecordF.Bamei3) = clsTbCreate.GfnSetFieldInfo("Bamei3", 36) '                'Bamei3              X(36)       馬名                                                                
            AryFields(JvRcRecordF.UmaKigoCD3) = clsTbCreate.GfnSetFieldInfo("UmaKigoCD3", 2) '         'UmaKigoCD3          X(2)        馬記号コード                                                              
            AryFields(JvRcRecordF.SexCD3) = clsTbCreate.GfnSetFieldInfo("SexCD3", 1) '                'SexCD3              X(1)        性別コード                                                       
            AryFields(JvRcRecordF.ChokyosiCode3) = clsTbCreate.GfnSetFieldInfo("ChokyosiCode3", 5) '  'ChokyosiCode3       X(5)        調教師コード                                                              
            AryFields(JvRcRecordF.ChokyosiName3) = clsTbCreate.GfnSetFieldInfo("ChokyosiName3", 34) ' 'ChokyosiName3       X(34)       調教師名                                                       
            AryFields(JvRcRecordF.Futan3) = clsTbCreate.GfnSetFieldInfo("Futan3", 3) '                'Futan3              9(3)        負担重量                                                              
            AryFields(JvRcRecordF.KisyuCode3) = clsTbCreate.GfnSetFieldInfo("KisyuCode3", 5) '        'KisyuCode3          X(5)        騎手コード                                                              
            AryFields(JvRcRecordF.KisyuName3) = clsTbCreate.GfnSetFieldInfo("KisyuName3", 34) '       'KisyuName3          X(34)       騎手名                                                       
            ' The trailing two-character crlf column is kept as a field so the layout matches the
            ' fixed-length record line, terminator included.
            AryFields(JvRcRecordF.crlf) = clsTbCreate.GfnSetFieldInfo("crlf", 2) '    '    改行コード(CR+LF) X(2) Fix値
            Return AryFields
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '	.機能:	各種統計テーブル再作成処理
    '	.返却:	True: 作成成功    , False:作成失敗
    '   2015.4.1 new_ver
    Public Shared Function GfnJvRcRecordTableUpdate_4X0() As Boolean
        ' Rebuilds the live table with the current layout. The old table survives under the backup
        ' name so its rows can be carried over afterwards.
        Dim AryFields() As BriraRen.BriraRen.DataFieldInfo = Nothing


        Try
            ' The rename has to come first because the new table takes the same name; if the
            ' rename fails, nothing is created and False is returned.
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvRcRecord, gstrTNM_BkupJvRcRecord) Then Return False

            '項目数分の領域確保
            AryFields = MfnGetFields()
            ' Unlike GfnJvRcRecordTable, an existing-table error here counts as failure, because
            ' after the rename the name should be free.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvRcRecord, AryFields) Then Return False

            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    '	.機能:	旧テーブルからのデータ移行
    '	.返却:	True: 作成成功    , False:作成失敗
    Public Shared Function GfnJvRcRecordTableTransfer_4X0() As Boolean
        ' Copies every row from the backup table into the freshly built live table. Run it only
        ' after GfnJvRcRecordTableUpdate_4X0, since it reads the backup name that method fills.
        Dim tmpJvInfo As JVLink_Stluct_4X0.JV_RC_RECORD
        Dim SelectInfoAry() As BriraRen.BriraRen.SelectInfo = Nothing

        ' An empty record structure is handed to the shared transfer routine together with the
        ' table names.
        tmpJvInfo = New JVLink_Stluct_4X0.JV_RC_RECORD
        Try
            'データ取り込み
            ReDim SelectInfoAry(10)

            ' The selected names are exactly the eleven primary-key columns from MfnGetFields;
            ' renaming a key column there requires the same change here.
            SelectInfoAry(0) = clsTbCreate.GfnSetSelectFieldInfo("RecInfoKubun")
            SelectInfoAry(1) = clsTbCreate.GfnSetSelectFieldInfo("Year")
            SelectInfoAry(2) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay")
            SelectInfoAry(3) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD")
            SelectInfoAry(4) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji")
            SelectInfoAry(5) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji")
            SelectInfoAry(6) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum")

            SelectInfoAry(7) = clsTbCreate.GfnSetSelectFieldInfo("TokuNum")
            SelectInfoAry(8) = clsTbCreate.GfnSetSelectFieldInfo("SyubetuCD")
            SelectInfoAry(9) = clsTbCreate.GfnSetSelectFieldInfo("Kyori")
            SelectInfoAry(10) = clsTbCreate.GfnSetSelectFieldInfo("TrackCD")

            ' The same selection array is passed for both the source backup table and the
            ' destination live table, so both sides are matched on identical column names. The
            ' remaining arguments are passed through unchanged to the shared routine.
            If clsJvCommon.GfnJvTableTransfer_4X0( _
                    gstrTNM_BkupJvRcRecord, _
                    SelectInfoAry, _
                    gstrTNM_JvRcRecord, _
                    SelectInfoAry, _
                    tmpJvInfo, _
                    501, _
                    False, _
                    "", _
                    True _
                    ) = False Then
                ' A False result from the shared transfer is returned as is, and the backup table
                ' stays in place.
                Return False
            End If

            Return True
        Catch ex As Exception
            ' As in the other methods, exceptions pass up unchanged.
            Throw ex
        End Try

    End Function
End Class
