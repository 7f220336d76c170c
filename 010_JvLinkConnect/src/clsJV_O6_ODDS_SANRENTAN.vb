' Keeps the table named by gstrTNM_JvO6OddsSanrentan in place, rebuilds it, and refills it from
' its backup. GfnOdds6Table creates the table from MfnGetFields if it is missing and lets
' ERR_TABLE_EXIST pass. GfnOdds6TableUpdate_4X0 calls gfnTableMove on the live and backup names,
' then creates the live table afresh. GfnOdds6TableTransfer_4X0 then gives the shared transfer the
' backup name first and the live name second, matched on six key columns. Because the transfer
' reads the backup that the move produces, the update must come first. A reported failure returns
' False, and exceptions are rethrown.
Option Strict Off
Option Explicit On

Imports BriraRen.BriraRen
Imports BriraRen.clsTbCreate
Imports BriraRen.clsSelect
Imports JvLinkConnect.JVLink_Stluct_4X0.JV_Common_Struct

Partial Public Class clsJV_O6_ODDS_SANRENTAN
    ''' <summary>
    ''' Writable shared name; every method here reads it at call time.
    ''' </summary>
    Public Shared gstrTNM_JvO6OddsSanrentan As String = "JV_O6_ODDS_SANRENTAN"
    ''' <summary>
    ''' Must be the same name in the move and the transfer, or the transfer reads a different table.
    ''' </summary>
    Public Shared gstrTNM_BkupJvO6OddsSanrentan As String = "JV4X0_O6_ODDS_SANRENTAN"

    '========================================================================
    'テーブル作成（キーのみ）
    '========================================================================
    Public Shared Function GfnOdds6Table() As Boolean
        Dim sFldInfo() As DataFieldInfo = Nothing

        Try
            sFldInfo = MfnGetFields()
            'テーブルが存在しない場合は作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO6OddsSanrentan, sFldInfo) = False Then
                ' Only ERR_TABLE_EXIST is treated as success; any other error code returns False.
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

    Public Shared Function GfnOdds6TableUpdate_4X0() As Boolean
        Dim sFldInfo() As DataFieldInfo = Nothing

        Try

            ' If the move fails, the method returns before creating anything.
            If clsJvCommon.gfnTableMove(gstrTNM_JvO6OddsSanrentan, gstrTNM_BkupJvO6OddsSanrentan) = False Then
                Return False
            End If

            sFldInfo = MfnGetFields()
            'テーブルが存在しない場合は作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO6OddsSanrentan, sFldInfo) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function GfnOdds6TableTransfer_4X0() As Boolean
        Dim sSelectInfo() As SelectInfo = Nothing
        Dim udtWork As JVLink_Stluct_4X0.JV_O6_ODDS_SANRENTAN = Nothing

        Try
            ' ReDim to bound 5 yields six entries, indices 0 to 5.
            ReDim sSelectInfo(5)

            sSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            sSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            sSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            sSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            sSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            sSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The same keys are used on both sides; udtWork has no field set, and 83285 is passed
            ' unchanged.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO6OddsSanrentan, sSelectInfo, gstrTNM_JvO6OddsSanrentan, sSelectInfo, udtWork, 83285, False, "Year", True) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
