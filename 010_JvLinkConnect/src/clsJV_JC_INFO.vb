''' <summary>
''' Defines the JV_JC_INFO table layout and either creates the table or rebuilds it from a renamed
''' copy. MfnGetFields supplies the twenty-one-field layout to both the create path and the rebuild
''' path. The rebuild takes two calls in order. GfnJvJcInfoTableUpdate_4X0 moves the live table to
''' JV4X0_JC_INFO and creates an empty one. GfnJvJcInfoTableTransfer_4X0 then copies the rows back,
''' keyed on the eight fields that identify a race, announcement time and horse number. Exceptions
''' are rethrown rather than returned as False.
''' </summary>
Public Class clsJV_JC_INFO

    ''' <summary>騎手変更データファイル情報を取り扱うテーブル名の設定です</summary>
    Public Shared gstrTNM_JvJcInfo As String = "JV_JC_INFO"
    ''' <summary>
    ''' Name the live table is moved to before the rebuild; the transfer reads its rows from here,
    ''' so the move must have run first.
    ''' </summary>
    Public Shared gstrTNM_BkupJvJcInfo As String = "JV4X0_JC_INFO"

#Region "テーブルの作成"
    ''' <summary>騎手変更データファイル情報を取り扱うテーブルを作成します</summary>
    ''' <returns>True - 成功, False - 失敗</returns>
    Public Shared Function GfnJvJcInfoTable() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()

            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvJcInfo, ofld) = False Then
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>騎手変更データテーブルの全フィールド情報を取得します</summary>
    ''' <returns>フィールド情報</returns>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'データ項目数を指定
            ReDim ofld(20)

            'データ項目定義
            ofld(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ' Fields 3 to 10, from Year through Umaban, are all marked PRI_PRIMARY1 and form an
            ' eight-part key; the transfer's selInfo lists the same eight names in the same order.
            ofld(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(9) = clsTbCreate.GfnSetFieldInfo("HappyoTime", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(10) = clsTbCreate.GfnSetFieldInfo("Umaban", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(11) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ' Fields 12 to 15 and 16 to 19 are two parallel groups, suffixed 1 and 2, with
            ' identical widths of 3, 5, 34 and 1; editing one group's widths leaves the other
            ' unchanged.
            ofld(12) = clsTbCreate.GfnSetFieldInfo("Futan1", 3, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(13) = clsTbCreate.GfnSetFieldInfo("KisyuCode1", 5, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(14) = clsTbCreate.GfnSetFieldInfo("KisyuName1", 34, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(15) = clsTbCreate.GfnSetFieldInfo("MinaraiCD1", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(16) = clsTbCreate.GfnSetFieldInfo("Futan2", 3, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(17) = clsTbCreate.GfnSetFieldInfo("KisyuCode2", 5, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(18) = clsTbCreate.GfnSetFieldInfo("KisyuName2", 34, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(19) = clsTbCreate.GfnSetFieldInfo("MinaraiCD2", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(20) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)

            Return ofld
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>JV_JC_INFOテーブルのベースとなるテーブルを作成します</summary>
    ''' <returns>True-成功、False-失敗（テーブル作成失敗、構造体の取得失敗）</returns>
    Public Shared Function GfnJvJcInfoTableUpdate_4X0() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'テーブル移動
            If clsJvCommon.gfnTableMove(gstrTNM_JvJcInfo, gstrTNM_BkupJvJcInfo) = False Then
                Return False
            End If

            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()
            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvJcInfo, ofld) = False Then
                GfnJvJcInfoTableUpdate_4X0 = False : Exit Function
            End If
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>旧テーブルから新テーブルへ再挿入</summary>
    ''' <returns>True：成功、False：失敗</returns>
    ''' <remarks>更新区分と作成区分を同じとして考える</remarks>
    Public Shared Function GfnJvJcInfoTableTransfer_4X0() As Boolean
        Dim myJV As JVLink_Stluct_4X0.JV_JC_INFO
        Dim selInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim recInfo As JVLink_Stluct_4X0.JV_JC_INFO = Nothing

        Try
            ' Eight entries (0 to 7), one per key field; leaving one out or reordering them would
            ' no longer match the key layout in MfnGetFields.
            ReDim selInfo(7)
            selInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            selInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            selInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            selInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            selInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            selInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            selInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("HappyoTime", "")
            selInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("Umaban", "")


            'データの入れ替え
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvJcInfo, selInfo, gstrTNM_JvJcInfo, selInfo, recInfo, 161, False, "", True) = False Then
                GfnJvJcInfoTableTransfer_4X0 = False : Exit Function
            End If

            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
