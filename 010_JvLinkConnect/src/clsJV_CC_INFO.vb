' Builds the JV_CC_INFO table from a single field layout and, for the 4.X.0 upgrade, moves its
' existing rows into a freshly built table of that layout. Both the plain creation and the upgrade
' take their columns from MfnGetFields, so the two stay identical. The upgrade takes two calls in
' order. GfnJvCcInfoTableUpdate_4X0 renames the old table to the backup name and recreates the
' live table, then GfnJvCcInfoTableTransfer_4X0 copies the rows from the backup name into it.
Option Explicit On
Imports BriraRen
Imports BriraRen.BriraRen
Imports JvLinkConnect.clsTbCreate

Public Class clsJV_CC_INFO
    Public Shared gstrTNM_JvCcInfo As String = "JV_CC_INFO"
#Region "(4.X.0) VJ⌒会発表｢情報」テーブル　Transfar"
    ''' <summary>
    ''' This backup name is both the target of the rename and the source the transfer reads from.
    ''' </summary>
    Public Shared gstrTNM_BkupJvCcInfo As String = "JV4X0_CC_INFO"

    Public Shared Function GfnJvCcInfoTable() As Boolean
        Dim strFields() As DataFieldInfo = Nothing

        Try
            ' テーブル定義情報の取得
            strFields = MfnGetFields()

            ' テーブルの作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCcInfo, strFields) = False Then
                ' An existing table counts as success, so this can run on every start against a
                ' database that is already built.
                If clsDbCreate.gBriraRen.ErrCode = ERR_STATUS.ERR_TABLE_EXIST Then Return True

                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Overloads Shared Function MfnGetFields() As DataFieldInfo()
        Dim strFields() As DataFieldInfo = Nothing

        Try
            ' ReDim with upper bound 15 gives sixteen slots, indices 0 to 15, matching the sixteen
            ' assignments below.
            ReDim strFields(15)
            strFields(0) = GfnSetFieldInfo("RecordSpec", 2, PRIMARY_KEY.MFD)
            strFields(1) = GfnSetFieldInfo("DataKubun", 1, PRIMARY_KEY.MFD)
            strFields(2) = GfnSetFieldInfo("MakeDate", 8, PRIMARY_KEY.MFD)
            ' Year through RaceNum, indices 3 to 8, are the six columns marked CLUSTERD, and the
            ' transfer selects exactly these six.
            strFields(3) = GfnSetFieldInfo("Year", 4, PRIMARY_KEY.CLUSTERD)
            strFields(4) = GfnSetFieldInfo("MonthDay", 4, PRIMARY_KEY.CLUSTERD)
            strFields(5) = GfnSetFieldInfo("JyoCD", 2, PRIMARY_KEY.CLUSTERD)
            strFields(6) = GfnSetFieldInfo("Kaiji", 2, PRIMARY_KEY.CLUSTERD)
            strFields(7) = GfnSetFieldInfo("Nichiji", 2, PRIMARY_KEY.CLUSTERD)
            strFields(8) = GfnSetFieldInfo("RaceNum", 2, PRIMARY_KEY.CLUSTERD)
            strFields(9) = GfnSetFieldInfo("HappyoTime", 8, PRIMARY_KEY.MFD)
            strFields(10) = GfnSetFieldInfo("Kyori1", 4, PRIMARY_KEY.MFD)
            strFields(11) = GfnSetFieldInfo("TruckCd1", 2, PRIMARY_KEY.MFD)
            strFields(12) = GfnSetFieldInfo("Kyori2", 4, PRIMARY_KEY.MFD)
            strFields(13) = GfnSetFieldInfo("TruckCd2", 2, PRIMARY_KEY.MFD)
            strFields(14) = GfnSetFieldInfo("JiyuCd", 1, PRIMARY_KEY.MFD)
            strFields(15) = GfnSetFieldInfo("crlf", 2, PRIMARY_KEY.MFD)

            Return strFields

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GfnJvCcInfoTableUpdate_4X0() As Boolean
        Dim strFields() As DataFieldInfo = Nothing
        Try
            ' テーブル名の変更
            If clsJvCommon.gfnTableMove(gstrTNM_JvCcInfo, gstrTNM_BkupJvCcInfo) = False Then
                Return False
            End If

            ' テーブル定義情報の取得
            strFields = MfnGetFields()
            ' テーブルの作成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCcInfo, strFields) = False Then
                ' If creation fails here the rename has already happened, so the old rows remain
                ' only under the backup name.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    Public Shared Function GfnJvCcInfoTableTransfer_4X0() As Boolean
        Dim strSelectCols() As SelectInfo = Nothing
        Dim strMap As JVLink_Stluct_4X0.JV_CC_INFO
        strMap = New JVLink_Stluct_4X0.JV_CC_INFO

        Try
            ' Upper bound 5 gives six select entries, and the same list is passed for both the
            ' source and the destination table.
            ReDim strSelectCols(5)
            strSelectCols(0) = GfnSetSelectFieldInfo("Year", "")
            strSelectCols(1) = GfnSetSelectFieldInfo("MonthDay", "")
            strSelectCols(2) = GfnSetSelectFieldInfo("JyoCD", "")
            strSelectCols(3) = GfnSetSelectFieldInfo("Kaiji", "")
            strSelectCols(4) = GfnSetSelectFieldInfo("Nichiji", "")
            strSelectCols(5) = GfnSetSelectFieldInfo("RaceNum", "")
            ' テーブルの転送
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvCcInfo, strSelectCols, gstrTNM_JvCcInfo, strSelectCols, strMap, 50, False, "", True) = False Then Return False

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function
#End Region
End Class
