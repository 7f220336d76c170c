''' <summary>
''' Defines the JV_HS_SALE table layout and either creates the table or rebuilds it from a renamed
''' copy. MfnGetFields holds the one fifteen-field layout, and both the plain create path and the
''' rebuild path use it. The rebuild takes two calls in order. GfnJvHsSaleTableUpdate_4X0 moves the
''' live table to the JV4X0_HS_SALE name and creates an empty one. GfnJvHsSaleTableTransfer_4X0 then
''' copies rows from that copy using the three key fields. Exceptions are rethrown rather than
''' turned into False.
''' </summary>
Public Class clsJV_HS_SALE

    ''' <summary>競走馬市場データファイル情報を取り扱うテーブル名の設定です</summary>
    Public Shared gstrTNM_JvHsSale As String = "JV_HS_SALE"
    ''' <summary>
    ''' Name the live table is moved to before the rebuild; the transfer reads from it, so both 4X0
    ''' methods depend on this value staying the same between calls.
    ''' </summary>
    Public Shared gstrTNM_BkupJvHsSale As String = "JV4X0_HS_SALE"

#Region "テーブルの作成"
    ''' <summary>競走馬市場データファイル情報を取り扱うテーブルを作成します</summary>
    ''' <returns>True - 成功, False - 失敗</returns>
    Public Shared Function GfnJvHsSaleTable() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()

            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHsSale, ofld) = False Then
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

    ''' <summary>競走馬市場データテーブルの全フィールド情報を取得します</summary>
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
            ' KettoNum, SaleCode and FromDate are the only fields marked PRI_PRIMARY1; the
            ' transfer selects on exactly these three, so a key change must be made there as well.
            ofld(3) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(4) = clsTbCreate.GfnSetFieldInfo("HansyokuFNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(5) = clsTbCreate.GfnSetFieldInfo("HansyokuMNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(6) = clsTbCreate.GfnSetFieldInfo("BirthYear", 4, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(7) = clsTbCreate.GfnSetFieldInfo("SaleCode", 6, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(8) = clsTbCreate.GfnSetFieldInfo("SaleHostName", 40, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(9) = clsTbCreate.GfnSetFieldInfo("SaleName", 80, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(10) = clsTbCreate.GfnSetFieldInfo("FromDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_PRIMARY1)
            ofld(11) = clsTbCreate.GfnSetFieldInfo("ToDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(12) = clsTbCreate.GfnSetFieldInfo("Barei", 1, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(13) = clsTbCreate.GfnSetFieldInfo("Price", 10, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)
            ofld(14) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRI_NULL)

            Return ofld
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>JV_HS_SALEテーブルのベースとなるテーブルを作成します</summary>
    ''' <returns>True-成功、False-失敗（テーブル作成失敗、構造体の取得失敗）</returns>
    Public Shared Function GfnJvHsSaleTableUpdate_4X0() As Boolean
        Dim ofld() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            'テーブル移動
            If clsJvCommon.gfnTableMove(gstrTNM_JvHsSale, gstrTNM_BkupJvHsSale) = False Then
                Return False
            End If

            '*** テーブルのフィールド情報を作成をセットする
            ofld = MfnGetFields()
            'データベース上にテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHsSale, ofld) = False Then
                GfnJvHsSaleTableUpdate_4X0 = False : Exit Function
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
    Public Shared Function GfnJvHsSaleTableTransfer_4X0() As Boolean
        Dim myJV As JVLink_Stluct_4X0.JV_HS_SALE
        Dim selInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim recInfo As JVLink_Stluct_4X0.JV_HS_SALE = Nothing

        Try
            ' Three entries, one per key field marked in MfnGetFields, each built with an empty
            ' second argument.
            ReDim selInfo(2)
            selInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")
            selInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("SaleCode", "")
            selInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("FromDate", "")


            'データの入れ替え
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvHsSale, selInfo, gstrTNM_JvHsSale, selInfo, recInfo, 196, True, "", True) = False Then
                GfnJvHsSaleTableTransfer_4X0 = False : Exit Function
            End If

            Return True
        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
