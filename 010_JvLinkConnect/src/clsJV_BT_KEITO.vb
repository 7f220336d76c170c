' Handles the JV_BT_KEITO table: it creates the table, rebuilds it by moving the current table to
' the JV4X0_ name and recreating it, and transfers the rows back. All three operations build their
' columns from one private list. The transfer reads from the backup table, so it only has data
' after the rebuild has run.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports BriraRen.BriraRen

Public Class clsJV_BT_KEITO

    '対象テーブル
    Public Shared gstrTNM_JvBtKeito As String = "JV_BT_KEITO"
    ''' <summary>
    ''' Backup name, written by the rebuild's move and read by the transfer.
    ''' </summary>
    Public Shared gstrTNM_BkupJvBtKeito As String = "JV4X0_BT_KEITO"

    ''' <summary>
    ''' JV_BT_KEITO_テーブル作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvBtKeitoTable() As Boolean

        Dim udtFieldInfos() As DataFieldInfo = Nothing

        Try
            'フィールド情報取得
            udtFieldInfos = MfnGetFields()

            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvBtKeito, udtFieldInfos) Then

                ' An already existing table is reported as success, so this create is safe to
                ' repeat. Any other error returns False.
                If clsDbCreate.gBriraRen.ErrCode = ERR_STATUS.ERR_TABLE_EXIST Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV_BT_KEITO_フィールド定義
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As DataFieldInfo()

        'フィールド情報
        Dim udtFieldInfos() As DataFieldInfo = Nothing

        ' ReDim(7) makes 8 slots, indices 0 to 7, and each is assigned below.
        Try
            'フィールド項目数セット
            ReDim udtFieldInfos(7)

            'フィールド情報定義
            udtFieldInfos(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, 0)
            udtFieldInfos(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, 0)
            udtFieldInfos(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, 0)
            ' HansyokuNum is the only column given 1 as the third argument, and it is the select
            ' field of the transfer.
            udtFieldInfos(3) = clsTbCreate.GfnSetFieldInfo("HansyokuNum", 10, 1)
            udtFieldInfos(4) = clsTbCreate.GfnSetFieldInfo("KeitoId", 30, 0)
            udtFieldInfos(5) = clsTbCreate.GfnSetFieldInfo("KeitoName", 36, 0)
            ' KeitoEx is 6800 long, far more than all the other columns put together.
            udtFieldInfos(6) = clsTbCreate.GfnSetFieldInfo("KeitoEx", 6800, 0)
            udtFieldInfos(7) = clsTbCreate.GfnSetFieldInfo("crlf", 2, 0)

            Return udtFieldInfos

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV_BT_KEITO_テーブル更新処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvBtKeitoTableUpdate_4X0() As Boolean

        Dim udtFieldInfos() As DataFieldInfo = Nothing

        Try
            'テーブル退避処理
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvBtKeito, gstrTNM_BkupJvBtKeito) Then
                ' The move has to succeed before the recreate, because otherwise TableCreate would
                ' hit the live name still in use. On failure the method returns without creating
                ' anything.
                Return False
            End If

            'フィールド情報取得
            udtFieldInfos = MfnGetFields()

            'テーブルリストアチェック
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvBtKeito, udtFieldInfos) Then
                ' Any TableCreate failure returns False here, and the moved table is left under
                ' the backup name.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV_BT_KEITO_テーブル追加変換処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnJvBtKeitoTableTransfer_4X0() As Boolean

        Dim udtSelectInfos() As SelectInfo = Nothing
        Dim uJVData As JVLink_Stluct_4X0.JV_BT_KEITO = New JVLink_Stluct_4X0.JV_BT_KEITO()

        Try
            'テーブル転送
            ReDim udtSelectInfos(0)
            udtSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("HansyokuNum", "")
            ' Copies from the backup into the live table, using the same HansyokuNum select list
            ' for both sides, and passes 6887 and True.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvBtKeito, udtSelectInfos, _
                                                      gstrTNM_JvBtKeito, udtSelectInfos, _
                                                      uJVData, 6887, True, "", True) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
