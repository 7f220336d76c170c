''' <summary>
''' Scratched horse table setup. An upgrade calls GfnJvJgJogaibaTableUpdate_4X0 first and then
''' GfnJvJgJogaibaTableTransfer_4X0.
''' </summary>
Public Class clsJV_JG_JOGAIBA

    ''' <summary>除外馬データファイル情報を取り扱うテーブル名の設定です</summary>
    Public Shared gstrTNM_JvJgJogaiba As String = "JV_JG_JOGAIBA"
    ''' <summary>
    ''' Update moves the live table to this name and Transfer uses it as the source, so it must
    ''' differ from gstrTNM_JvJgJogaiba.
    ''' </summary>
    Public Shared gstrTNM_BkupJvJgJogaiba As String = "JV4X0_JG_JOGAIBA"

#Region "テーブルの作成"
    ''' <summary>除外馬データファイル情報を取り扱うテーブルを作成します</summary>
    ''' <returns>True - 成功, False - 失敗</returns>
    Public Shared Function GfnJvJgJogaibaTable() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()

            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvJgJogaiba, ofld) = False Then
                ' An existing table counts as success. Any other create error returns False.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    ' Reached only for create errors other than ERR_TABLE_EXIST, and these are
                    ' reported through the return value rather than an exception.
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>除外馬データテーブルの全フィールド情報を取得します</summary>
    ''' <returns>フィールド情報</returns>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'データ項目数を指定
            ReDim ofld(14)

            'データ項目定義
            ofld(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ' Eight fields carry PRI_PRIMARY1: Year through RaceNum, then KettoNum and
            ' ShutsubaTohyoJun. A row is therefore identified by race and horse together, not by
            ' KettoNum alone as in the name origin table.
            ofld(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(8) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ' KettoNum and ShutsubaTohyoJun are key fields, but Bamei between them is not, so
            ' the key columns are not one contiguous run.
            ofld(9) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(10) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(11) = clsTbCreate.GfnSetFieldInfo("ShutsubaTohyoJun", 3, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(12) = clsTbCreate.GfnSetFieldInfo("ShussoKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(13) = clsTbCreate.GfnSetFieldInfo("JogaiJotaiKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(14) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)

            ' The widths 2+1+8+4+4+2+2+2+2+10+36+3+1+1+2 add up to 80, equal to the literal passed
            ' to GfnJvTableTransfer_4X0 below, and that literal does not change when a width here
            ' does.
            Return ofld
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>JV_JG_JOGAIBAテーブルのベースとなるテーブルを作成します</summary>
    ''' <returns>True-成功、False-失敗（テーブル作成失敗、構造体の取得失敗）</returns>
    Public Shared Function GfnJvJgJogaibaTableUpdate_4X0() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'テーブル移動
            If clsJvCommon.gfnTableMove(gstrTNM_JvJgJogaiba, gstrTNM_BkupJvJgJogaiba) = False Then
                Return False
            End If

            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()
            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvJgJogaiba, ofld) = False Then
                ' Unlike GfnJvJgJogaibaTable, no error code is excused here, so ERR_TABLE_EXIST
                ' after the move also returns False.
                GfnJvJgJogaibaTableUpdate_4X0 = False : Exit Function
            End If
            ' gfnTableMove and TableCreate have both succeeded, and
            ' GfnJvJgJogaibaTableTransfer_4X0 is the next call, reading from the backup name.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>旧テーブルから新テーブルへ再挿入</summary>
    ''' <returns>True：成功、False：失敗</returns>
    ''' <remarks>更新区分と作成区分を同じとして考える</remarks>
    Public Shared Function GfnJvJgJogaibaTableTransfer_4X0() As Boolean
        Dim myJV As JVLink_Stluct_4X0.JV_JG_JOGAIBA
        Dim selInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        ' recInfo goes to the transfer with its declared initial value, and nothing in this method
        ' assigns it.
        Dim recInfo As JVLink_Stluct_4X0.JV_JG_JOGAIBA = Nothing

        Try
            ' The eight entries are the key fields in table order, with Bamei left out. The
            ' same array is used for both the backup and the new table.
            ReDim selInfo(7)
            ' The order matches MfnGetFields, with Year through RaceNum first and then KettoNum
            ' and ShutsubaTohyoJun, and upper bound 7 holds exactly these eight.
            selInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            selInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            selInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            selInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            selInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            selInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")
            selInfo(6) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")
            selInfo(7) = clsTbCreate.GfnSetSelectFieldInfo("ShutsubaTohyoJun", "")

            'データの入れ替え
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvJgJogaiba, selInfo, gstrTNM_JvJgJogaiba, selInfo, recInfo, 80, False, "", True) = False Then
                ' A failed transfer is returned as False, not thrown, so only exceptions from the
                ' calls above reach the Catch.
                GfnJvJgJogaibaTableTransfer_4X0 = False : Exit Function
            End If

            ' Reached only when GfnJvTableTransfer_4X0 returned True for the backup-to-live
            ' transfer.
            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
