' Keeps the table named by gstrTNM_JvO5OddsSanren in place and, when asked, rebuilds it and moves
' rows into it from its backup. GfnOdds5Table only makes sure the table exists and treats
' ERR_TABLE_EXIST as success. GfnOdds5TableUpdate_4X0 calls gfnTableMove from the live name to the
' backup name, then creates the live table again from MfnGetFields. GfnOdds5TableTransfer_4X0 then
' passes the backup name, then the live name, to the shared transfer, keyed on six columns. The
' update must run before the transfer, since the transfer reads the backup name that the move
' produces. Each method returns False on a reported failure and rethrows exceptions.
Option Strict Off
Option Explicit On

Imports BriraRen.BriraRen
Imports BriraRen.clsTbCreate
Imports BriraRen.clsSelect
Imports JvLinkConnect.JVLink_Stluct_4X0.JV_Common_Struct

Partial Public Class clsJV_O5_ODDS_SANREN
    ''' <summary>
    ''' Public shared and writable, so each method uses whatever name this holds at call time.
    ''' </summary>
    Public Shared gstrTNM_JvO5OddsSanren As String = "JV_O5_ODDS_SANREN"
    ''' <summary>
    ''' Backup name used by both gfnTableMove and the transfer; the two uses must match.
    ''' </summary>
    Public Shared gstrTNM_BkupJvO5OddsSanren As String = "JV4X0_O5_ODDS_SANREN"

    '========================================================================
    'テーブル作成（キーのみ）
    '========================================================================
    Public Shared Function GfnOdds5Table() As Boolean
        Dim sFldInfo() As DataFieldInfo = Nothing

        Try
            sFldInfo = MfnGetFields()
            'テーブルが存在しない場合は作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO5OddsSanren, sFldInfo) = False Then
                ' An existing table counts as success, so this can be called again safely; any
                ' other ErrCode returns False.
                If clsDbCreate.gBriraRen.ErrCode = ERR_STATUS.ERR_TABLE_EXIST Then
                    'スルー
                Else
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function GfnOdds5TableUpdate_4X0() As Boolean
        Dim sFldInfo() As DataFieldInfo = Nothing

        Try

            ' A failed move stops the rebuild before a new table is created.
            If clsJvCommon.gfnTableMove(gstrTNM_JvO5OddsSanren, gstrTNM_BkupJvO5OddsSanren) = False Then
                Return False
            End If

            sFldInfo = MfnGetFields()
            'テーブルが存在しない場合は作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO5OddsSanren, sFldInfo) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function GfnOdds5TableTransfer_4X0() As Boolean
        Dim sSelectInfo() As SelectInfo = Nothing
        Dim udtWork As JVLink_Stluct_4X0.JV_O5_ODDS_SANREN = Nothing

        Try
            ' Six slots, indices 0 to 5, one for each key column.
            ReDim sSelectInfo(5)

            sSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            sSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            sSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            sSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            sSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            sSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The backup table comes first and the live table second, with the same key array for
            ' both; udtWork has no field set, and 12293 is passed as it stands.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO5OddsSanren, sSelectInfo, gstrTNM_JvO5OddsSanren, sSelectInfo, udtWork, 12293, False, "Year", True) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function


End Class
