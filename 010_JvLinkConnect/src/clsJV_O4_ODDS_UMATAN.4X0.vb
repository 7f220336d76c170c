' Recreates the table named by gstrTNM_JvO4OddsUmatan and then moves rows into it from its backup.
' GfnOdds4TableUpdate_4X0 calls gfnTableMove on the live and backup names, then creates the live
' table again from the MfnGetFields list. GfnOdds4TableTransfer_4X0 hands the backup name, then
' the live name, to the shared transfer, matched on six key columns. Call the update before the
' transfer, because only the update makes the backup table.
Option Strict Off
Option Explicit On

Imports BriraRen.BriraRen
Imports BriraRen.clsTbCreate
Imports BriraRen.clsSelect
Imports JvLinkConnect.JVLink_Stluct_4X0.JV_Common_Struct

Partial Public Class clsJV_O4_ODDS_UMATAN
    Public Shared Function GfnOdds4TableUpdate_4X0() As Boolean
        Dim sFldInfo() As DataFieldInfo = Nothing

        Try

            ' A failed move returns False before any table is created.
            If clsJvCommon.gfnTableMove(gstrTNM_JvO4OddsUmatan, gstrTNM_BkupJvO4OddsUmatan) = False Then
                Return False
            End If

            sFldInfo = MfnGetFields()
            'テーブルが存在しない場合は作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO4OddsUmatan, sFldInfo) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function GfnOdds4TableTransfer_4X0() As Boolean
        Dim sSelectInfo() As SelectInfo = Nothing
        Dim udtWork As JVLink_Stluct_4X0.JV_O4_ODDS_UMATAN = Nothing

        Try
            ' Upper bound 5 gives six slots, indices 0 to 5, one for each key column below.
            ReDim sSelectInfo(5)

            sSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            sSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            sSelectInfo(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            sSelectInfo(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            sSelectInfo(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            sSelectInfo(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' One key array serves both tables; udtWork has no field set, and 4031 is passed
            ' through unchanged.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO4OddsUmatan, sSelectInfo, gstrTNM_JvO4OddsUmatan, sSelectInfo, udtWork, 4031, False, "Year", True) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
