''' <summary>
''' Name origin table setup. An upgrade calls GfnJvHyBameiOriginTableUpdate_4X0 first and then
''' GfnJvHyBameiOriginTableTransfer_4X0.
''' </summary>
Public Class clsJV_HY_BAMEIORIGIN

    ''' <summary>馬名の意味由来データファイル情報を取り扱うテーブル名の設定です</summary>
    Public Shared gstrTNM_JvHyBameiOrigin As String = "JV_HY_BAMEIORIGIN"
    ''' <summary>
    ''' Update moves the live table to this name and Transfer reads from it, so it must stay
    ''' distinct from gstrTNM_JvHyBameiOrigin.
    ''' </summary>
    Public Shared gstrTNM_BkupJvHyBameiOrigin As String = "JV4X0_HY_BAMEIORIGIN"

#Region "テーブルの作成"
    ''' <summary>馬名の意味由来データファイル情報を取り扱うテーブルを作成します</summary>
    ''' <returns>True - 成功, False - 失敗</returns>
    Public Shared Function GfnJvHyBameiOriginTable() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()

            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHyBameiOrigin, ofld) = False Then
                ' An existing table counts as success. Any other create error returns False.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    ' Reached only when TableCreate failed with an ErrCode other than
                    ' ERR_TABLE_EXIST, and the failure is reported by the return value rather than
                    ' by an exception.
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>馬名の意味由来データテーブルの全フィールド情報を取得します</summary>
    ''' <returns>フィールド情報</returns>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'データ項目数を指定
            ReDim ofld(6)

            'データ項目定義
            ofld(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ' KettoNum is the only PRI_PRIMARY1 field, so each KettoNum is one row.
            ofld(3) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(4) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(5) = clsTbCreate.GfnSetFieldInfo("Origin", 64, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(6) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)

            ' The widths 2+1+8+10+36+64+2 add up to 123, the same literal passed to
            ' GfnJvTableTransfer_4X0 in the transfer method, and that literal does not change when
            ' a width here does.
            Return ofld
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>JV_HY_BAMEIORIGINテーブルのベースとなるテーブルを作成します</summary>
    ''' <returns>True-成功、False-失敗（テーブル作成失敗、構造体の取得失敗）</returns>
    Public Shared Function GfnJvHyBameiOriginTableUpdate_4X0() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'テーブル移動
            If clsJvCommon.gfnTableMove(gstrTNM_JvHyBameiOrigin, gstrTNM_BkupJvHyBameiOrigin) = False Then
                Return False
            End If

            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()
            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHyBameiOrigin, ofld) = False Then
                ' Unlike GfnJvHyBameiOriginTable, no error code is excused here, so
                ' ERR_TABLE_EXIST also returns False.
                GfnJvHyBameiOriginTableUpdate_4X0 = False : Exit Function
            End If
            ' gfnTableMove and TableCreate have both succeeded, and
            ' GfnJvHyBameiOriginTableTransfer_4X0 reads from the backup name next.
            Return True
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>旧テーブルから新テーブルへ再挿入</summary>
    ''' <returns>True：成功、False：失敗</returns>
    ''' <remarks>更新区分と作成区分を同じとして考える</remarks>
    Public Shared Function GfnJvHyBameiOriginTableTransfer_4X0() As Boolean
        Dim myJV As JVLink_Stluct_4X0.JV_HY_BAMEIORIGIN
        Dim selInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        ' recInfo goes to the transfer with its declared initial value, and nothing in this method
        ' assigns it.
        Dim recInfo As JVLink_Stluct_4X0.JV_HY_BAMEIORIGIN = Nothing

        Try
            ' Upper bound 0 means a single key, KettoNum, which is used for both the backup
            ' and the new table.
            ReDim selInfo(0)
            selInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            'データの入れ替え
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvHyBameiOrigin, selInfo, gstrTNM_JvHyBameiOrigin, selInfo, recInfo, 123, False, "", True) = False Then
                GfnJvHyBameiOriginTableTransfer_4X0 = False : Exit Function
            End If

            ' Reached only when GfnJvTableTransfer_4X0 returned True, with the backup name as
            ' source and the live name as destination.
            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
