' Rebuilds the JV_CK_CHAKU table in two calls made in order. The update step moves the existing
' table to the backup name and recreates it empty from the MfnGetFields definitions. The transfer
' step then copies rows from that backup into the new table. Each method returns False at the
' first failed step and rethrows any exception.
Imports BriraRen
Imports GalnoLio

Partial Public Class clsJV_CK_CHAKU

    '==============================================================================
    ''' <summary>
    ''' JV_CK_CHAKU テーブルの移動
    ''' </summary>
    ''' 
    ''' <returns>True:成功, False:失敗</returns>
    ''' 
    ''' <create date="2015/11/20">
    ''' </create>
    ''' 
    ''' <update>
    ''' </update>
    '==============================================================================
    Public Shared Function GfnCkChakuTableUpdate_4X0() As Boolean

        Dim lflddefvb As BriraRen.BriraRen.DataFieldInfo()

        Try
            ' Stops before TableCreate when the move fails, so a new table is created only after
            ' the old one is held under the backup name.
            If (Not (clsJvCommon.gfnTableMove(gstrTNM_JvCkChaku, gstrTNM_BkupJvCkChaku))) Then
                Return False
            End If

            '項目定義の取得
            lflddefvb = MfnGetFields()

            'テーブルの作成
            If (Not (clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCkChaku, lflddefvb))) Then
                ' Any TableCreate failure returns False here, with no error code treated as
                ' success.
                Return False
            End If

            '正常終了
            Return True

        Catch ex As System.Exception
            Throw ex
        Finally
        End Try

    End Function


    '==============================================================================
    ''' <summary>
    ''' JV_CK_CHAKU テーブルの移送
    ''' </summary>
    ''' 
    ''' <returns>True:成功, False:失敗</returns>
    ''' 
    ''' <create date="2015/03/05">
    ''' </create>
    ''' 
    ''' <update>
    ''' </update>
    '==============================================================================
    Public Shared Function GfnCkChakuTableTransfer_4X0() As Boolean

        ' A fresh JV_CK_CHAKU structure instance is handed to the transfer along with the
        ' JvCkChaku file kind.
        Dim lopt As JVLink_Stluct_4X0.JV_CK_CHAKU = Nothing

        '初期化
        lopt = New JVLink_Stluct_4X0.JV_CK_CHAKU

        ' The seven columns Year, MonthDay, JyoCD, Kaiji, Nichiji, RaceNum and KettoNum serve as
        ' both the source and the target selection, so the backup and new tables must share these
        ' names. The call also passes True and Year, where the course transfer passes False and an
        ' empty string.
        Try
            '更新SET文字列
            Dim cSetField = New BriraRen.BriraRen.SelectInfo() {
                                                clsTbCreate.GfnSetSelectFieldInfo("Year", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("MonthDay", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("JyoCD", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("Kaiji", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("Nichiji", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("RaceNum", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")
                                                }
            'transfer
            If (clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvCkChaku, cSetField, gstrTNM_JvCkChaku, cSetField, lopt, fileKind_4X0.JvCkChaku, True, "Year", True) = False) Then
                Return False
            End If

            '正常終了
            Return True

        Catch ex As System.Exception
            Throw ex
        Finally
        End Try

    End Function

End Class
