Option Strict On
Option Explicit On

Imports BriraRen

Partial Public Class clsJV_O4_ODDS_UMATAN
    '***************************************************************************
    '　機能：　テーブル作成メソッド
    '　引数：　なし（メンバ変数参照）
    '　戻値：　正常終了：True ／ 異常終了：False
    '***************************************************************************
    Public Shared gstrTNM_JvO4OddsUmatan As String = "JV_O4_ODDS_UMATAN"
    Public Shared gstrTNM_BkupJvO4OddsUmatan As String = "JV4X0_O4_ODDS_UMATAN"

    Public Shared Function GfnOdds4Table() As Boolean
        'レース馬単オッズテーブル
        ' ***************************************************
        '　出力項目の作成
        ' **************************************************
        Dim alfdList() As BriraRen.BriraRen.DataFieldInfo = Nothing
        ' Exceptions from building the field list or creating the table are rethrown to the
        ' caller, not turned into False.
        Try
            alfdList = MfnGetFields()

            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO4OddsUmatan, alfdList) _
                                               = False Then
                ' A table that already exists counts as success, so running this against an
                ' existing database returns True.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    Return True
                Else
                    ' Any other creation failure is reported only as False, and gBriraRen.ErrCode
                    ' still holds its code.
                    Return False
                End If
            End If
            Return True
        Catch exp As Exception
            'エクセプションが発生した場合
            Throw exp
        End Try
    End Function

End Class
