' Creates, rebuilds and repopulates the database table for JV_H1_HYOSU_ZENKAKE records, using the
' column list from this class's MfnGetFields for both the first create and the rebuild.
' GfnHyousu1Table accepts an already existing table as success. GfnHyousu1TableUpdate_4X0 moves
' the live table to the backup name and creates the live name again. GfnHyousu1TableTransfer_4X0
' is then given the backup table first and the live table second, keyed on Year, MonthDay, JyoCD,
' Kaiji, Nichiji and RaceNum. Reported failures return False; exceptions are rethrown.
Imports GalnoLio.GalnoLio
Imports BriraRen.clsDbImport

Partial Public Class clsJV_H1_HYOSU_ZENKAKE

    Public Shared gstrTNM_JvH1HyousuZenkake As String = "JV_H1_HYOSU_ZENKAKE"
    Public Shared gstrTNM_BkupJvH1HyousuZenkake As String = "JV4X0_H1_HYOSU_ZENKAKE"

    ''' <summary>
    ''' 票数１テーブル作成
    ''' </summary>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHyousu1Table() As Boolean

        Dim typArrDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'フィールド構造体設定
            typArrDataFieldInfo = MfnGetFields()

            'テーブル追加処理
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvH1HyousuZenkake, typArrDataFieldInfo) Then
                '正常終了
            Else
                '正常終了（追加要求に変更この表の追加時のエラーは再CREATE（正常）なのに失敗扱いになるのを避ける）
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' Only ERR_TABLE_EXIST is turned into success; any other create error returns
                    ' False.
                    Return True
                End If
                'テーブル作成失敗
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "  更新用票数１（for JVLink4.X0）"
    ''' <summary>
    ''' 更新用票数１（for JVLink4.X0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHyousu1TableUpdate_4X0() As Boolean

        Dim typArrDataFieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' The move must come before the create: the live name is given up to the backup name
        ' first, and a failed move returns False before anything is created.
        Try
            'テーブル移動
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvH1HyousuZenkake, gstrTNM_BkupJvH1HyousuZenkake) Then
                Return False
            End If

            'フィールド構造体設定
            typArrDataFieldInfo = MfnGetFields()

            'テーブル追加処理
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvH1HyousuZenkake, typArrDataFieldInfo) Then
                '正常終了
            Else
                'テーブル作成失敗
                Return False
            End If

            ' There is no ERR_TABLE_EXIST allowance here: after a successful move, any create
            ' failure returns False and leaves the old table under the backup name.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function
#End Region

#Region "  更新用票数１（for JVLink4.X0）"

    ''' <summary>
    ''' 更新用票数１（for JVLink4.X0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnHyousu1TableTransfer_4X0() As Boolean

        Dim iArr_Key() As BriraRen.BriraRen.SelectInfo = Nothing

        Dim typJvH1HyousuZenkake As New JvLinkConnect.JVLink_Stluct_4X0.JV_H1_HYOSU_ZENKAKE

        Try

            ' Six key entries, the same six fields in the same order as the DM table's transfer
            ' key.
            ReDim iArr_Key(5)

            'KEY
            iArr_Key(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            iArr_Key(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            iArr_Key(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            iArr_Key(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            iArr_Key(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            iArr_Key(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' One key array describes both tables; 28955 and the other arguments go to the shared
            ' transfer routine as given.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvH1HyousuZenkake, iArr_Key,
                                                              gstrTNM_JvH1HyousuZenkake, iArr_Key,
                                                              typJvH1HyousuZenkake, 28955, False, "Year", True) Then

                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
#End Region


End Class
