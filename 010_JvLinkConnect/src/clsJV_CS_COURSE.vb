' Creates the JV_CS_COURSE table and moves its rows into a freshly built layout. One field list
' from MfnGetFields feeds both first-time creation and the rebuild, so editing it changes both. A
' rebuild runs in order: GfnJvCsCourseTableUpdate_4X0 moves the current table to the backup name
' and creates a new one, then GfnJvCsCourseTableTransfer_4X0 copies rows from that backup,
' selecting on the four key columns. Each method returns False on a failed step and rethrows
' exceptions.
Imports BriraRen
Imports GalnoLio

Public Class clsJV_CS_COURSE

    ''' <summary>
    ''' Name used by creation and rebuild, and the destination of the transfer.
    ''' </summary>
    Public Shared gstrTNM_JvCsCourse As String = "JV_CS_COURSE"
    ''' <summary>
    ''' Name the current table is moved to before rebuilding; the transfer reads its rows from here.
    ''' </summary>
    Public Shared gstrTNM_BkupJvCsCourse As String = "JV4X0_CS_COURSE"

    '==============================================================================
    ' 機能: JV_CS_COURSE テーブルの作成
    '
    ' 引数:
    '
    ' 戻値: True  - 成功
    '       False - 失敗
    '
    ' 備考:
    '==============================================================================
    Public Shared Function GfnJvCsCourseTable() As Boolean

        Dim lflddefvb As BriraRen.BriraRen.DataFieldInfo()

        Try
            '項目定義の取得
            lflddefvb = MfnGetFields()

            'テーブルの新規作成
            If (Not (clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCsCourse, lflddefvb))) Then
                ' Other failures return False, but this error code returns True, so callers see
                ' success even though TableCreate did not create the table.
                If (clsDbCreate.gBriraRen.ErrCode = CType(11, BriraRen.BriraRen.ERR_STATUS)) Then       'テーブル項目数エラー
                    Return True
                Else
                    Return False
                End If
            End If

            '正常終了
            Return True

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

    '==============================================================================
    ' 機能: 項目定義の取得
    '
    ' 引数:
    '
    ' 戻値: 項目定義
    '
    ' 備考:
    '==============================================================================
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()

        Dim lflddefvb As BriraRen.BriraRen.DataFieldInfo() = Nothing

        Try

            '定義情報の領域を確保
            ReDim lflddefvb(8)                  '項目数 

            ' ReDim lflddefvb(8) gives nine slots, 0 to 8, and each one is filled below, so adding
            ' a field needs the bound raised. The second arguments sum to 2+1+8+2+4+2+8+6800+2 =
            ' 6829, of which CourseEx takes 6800.
            lflddefvb(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2L, BriraRen.BriraRen.PRIMARY_KEY.no_assign)
            lflddefvb(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1L, BriraRen.BriraRen.PRIMARY_KEY.no_assign)
            lflddefvb(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8L, BriraRen.BriraRen.PRIMARY_KEY.no_assign)
            ' JyoCD, Kyori, TrackCD and KaishuDate are the fields marked key1, and they are the
            ' same four columns the transfer selects on.
            lflddefvb(3) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2L, BriraRen.BriraRen.PRIMARY_KEY.key1)
            lflddefvb(4) = clsTbCreate.GfnSetFieldInfo("Kyori", 4L, BriraRen.BriraRen.PRIMARY_KEY.key1)
            lflddefvb(5) = clsTbCreate.GfnSetFieldInfo("TrackCD", 2L, BriraRen.BriraRen.PRIMARY_KEY.key1)
            lflddefvb(6) = clsTbCreate.GfnSetFieldInfo("KaishuDate", 8L, BriraRen.BriraRen.PRIMARY_KEY.key1)
            lflddefvb(7) = clsTbCreate.GfnSetFieldInfo("CourseEx", 6800L, BriraRen.BriraRen.PRIMARY_KEY.no_assign)
            lflddefvb(8) = clsTbCreate.GfnSetFieldInfo("crlf", 2L, BriraRen.BriraRen.PRIMARY_KEY.no_assign)

            Return lflddefvb

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

    '==============================================================================
    ''' <summary>
    ''' JV_CS_COURSE テーブルの移動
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
    Public Shared Function GfnJvCsCourseTableUpdate_4X0() As Boolean

        Dim lflddefvb As BriraRen.BriraRen.DataFieldInfo()

        Try
            ' The move comes first so the old rows sit under the backup name, where the transfer
            ' later reads them.
            If (Not (clsJvCommon.gfnTableMove(gstrTNM_JvCsCourse, gstrTNM_BkupJvCsCourse))) Then
                Return False
            End If

            '項目定義の取得
            lflddefvb = MfnGetFields()

            'テーブルの作成
            If (Not (clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCsCourse, lflddefvb))) Then
                ' Unlike GfnJvCsCourseTable, this path makes no allowance for error code 11, so
                ' any TableCreate failure returns False.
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
    ''' JV_CS_COURSE テーブルの移送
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
    Public Shared Function GfnJvCsCourseTableTransfer_4X0() As Boolean

        ' A fresh JV_CS_COURSE structure instance is passed to the transfer together with the
        ' JvCsCourse file kind.
        Dim lopt As JVLink_Stluct_4X0.JV_CS_COURSE = Nothing

        '初期化
        lopt = New JVLink_Stluct_4X0.JV_CS_COURSE

        ' Only the four key columns are selected, and the same array serves as both source and
        ' target selection.
        Try
            '更新SET文字列
            Dim cSetField = New BriraRen.BriraRen.SelectInfo() {
                                                clsTbCreate.GfnSetSelectFieldInfo("JyoCD", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("Kyori", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("TrackCD", ""),
                                                clsTbCreate.GfnSetSelectFieldInfo("KaishuDate", "")
                                                }
            'transfer
            If (clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvCsCourse, cSetField, gstrTNM_JvCsCourse, cSetField, lopt, fileKind_4X0.JvCsCourse, False, "", True) = False) Then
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
