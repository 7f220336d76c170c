' Creates the JV_SK_SANKU table from a fixed list of 27 columns whose only key column is KettoNum.
' It follows the same pattern as the race-horse table. GfnSkSankuTable creates the live table and
' accepts one that already exists. The _4X0 pair moves the live table to the JV4X0_ name and
' recreates it, then transfers rows back with KettoNum as the only select field. Both creation
' paths take the layout from MfnGetFields.
Option Explicit On
''' <summary>
''' 産駒１、〜 １４テーブルを作成するモジュール
''' 産駒１、〜 １４、兄弟馬情報のレコードフォーマット
''' </summary>
''' <remarks></remarks>
Public Class clsJV_SK_SANKU


    Public Shared gstrTNM_JvSkSanku As String = "JV_SK_SANKU"
    ''' <summary>
    ''' Backup name, used only as the gfnTableMove target in the update step and as the transfer
    ''' source in the transfer step.
    ''' </summary>
    Public Shared gstrTNM_BkupJvSkSanku As String = "JV4X0_SK_SANKU"

    ''' <summary>
    ''' 産駒１、〜 １４テーブルを作成します
    ''' </summary>
    ''' <returns>True  : 作成成功
    '''          False : 作成失敗</returns>
    ''' <remarks></remarks>
    ''' <hitoty>2003/02/14 作成
    '''          2015/12/21 変更</hitoty>
    Public Shared Function GfnSkSankuTable() As Boolean
        ' Returns True when the table is created or already exists, and False for any other
        ' TableCreate failure. Exceptions are rethrown to the caller, so repeating the call is
        ' harmless.
        Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            objNewTable = MfnGetFields()

            ' ErrCode is checked only after TableCreate returns False, because that is where the
            ' failure reason is left.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvSkSanku, objNewTable) Then
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    'テーブルが存在していたら、OKとする
                    Return True
                Else
                    'テーブルを作成できなければNGで返す
                    Return False
                End If
            End If

Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' テーブル定義を取得
    ''' </summary>
    ''' <returns>テーブル定義情報のArray</returns>
    ''' <remarks></remarks>
    ''' <hitoty>2003/02/14 作成</hitoty>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' Upper bound 26 gives 27 slots, indexes 0 to 26. A slot left unassigned stays
            ' Nothing, so the bound and the index list have to change together.
            ReDim objNewTable(26)
            objNewTable(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' KettoNum is the only column flagged AMS_YES, so one row per KettoNum value is the
            ' key, and the transfer selects on this column alone.
            objNewTable(3) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_YES)
            objNewTable(4) = clsTbCreate.GfnSetFieldInfo("BirthDate", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(5) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(6) = clsTbCreate.GfnSetFieldInfo("HinsyuCD", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(7) = clsTbCreate.GfnSetFieldInfo("KeiroCD", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(8) = clsTbCreate.GfnSetFieldInfo("SankuMochiKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(9) = clsTbCreate.GfnSetFieldInfo("ImportYear", 4, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(10) = clsTbCreate.GfnSetFieldInfo("BreederCode", 8, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(11) = clsTbCreate.GfnSetFieldInfo("SanchiName", 20, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' Fourteen numbered HansyokuNum columns follow, each 10 wide like KettoNum. None of
            ' them is part of the key.
            objNewTable(12) = clsTbCreate.GfnSetFieldInfo("HansyokuNum1", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(13) = clsTbCreate.GfnSetFieldInfo("HansyokuNum2", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(14) = clsTbCreate.GfnSetFieldInfo("HansyokuNum3", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(15) = clsTbCreate.GfnSetFieldInfo("HansyokuNum4", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(16) = clsTbCreate.GfnSetFieldInfo("HansyokuNum5", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(17) = clsTbCreate.GfnSetFieldInfo("HansyokuNum6", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(18) = clsTbCreate.GfnSetFieldInfo("HansyokuNum7", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(19) = clsTbCreate.GfnSetFieldInfo("HansyokuNum8", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(20) = clsTbCreate.GfnSetFieldInfo("HansyokuNum9", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(21) = clsTbCreate.GfnSetFieldInfo("HansyokuNum10", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(22) = clsTbCreate.GfnSetFieldInfo("HansyokuNum11", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(23) = clsTbCreate.GfnSetFieldInfo("HansyokuNum12", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(24) = clsTbCreate.GfnSetFieldInfo("HansyokuNum13", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            objNewTable(25) = clsTbCreate.GfnSetFieldInfo("HansyokuNum14", 10, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)
            ' crlf, 2 wide, is the last column in this layout as well.
            objNewTable(26) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.AMS_NO)

            Return objNewTable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "乗換ｸﾞﾙｰﾌﾟ"

#Region "産駒情報テーブル 1 〜 14 作成"

    ''' <summary>
    ''' ★一時的(引越専用)
    ''' 2002年のデータのみ引越しをしなかったため、ここで処理する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>2004/02/14 作成</remarks>
    Public Shared Function GfnSkSankuTableUpdate_4X0() As Boolean
        ' Moves the live table to the backup name and then creates an empty live table. If the
        ' move fails, it returns False without attempting the create.
        Dim objNewTable() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' 産駒情報テーブル 1 〜 14　バックアップ処理
            If clsJvCommon.gfnTableMove(gstrTNM_JvSkSanku, gstrTNM_BkupJvSkSanku) = False Then
                Return False
            End If

            objNewTable = MfnGetFields()

            ' There is no ERR_TABLE_EXIST case here: any create failure, including a live table
            ' that is still present, returns False.
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvSkSanku, objNewTable) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' ★一時的(引越専用)
    ''' 2002年のデータのみ引越しをしなかったため、ここで処理する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>2004/02/14 作成</remarks>
    Public Shared Function GfnSkSankuTableTransfer_4X0() As Boolean
        ' Copies rows from the backup table into the live one. It reads the name that
        ' GfnSkSankuTableUpdate_4X0 gives gfnTableMove as its target, so it belongs after that
        ' method.
        Dim udt_JvSkSanku As JVLink_Stluct_4X0.JV_SK_SANKU
        Dim objSelInfo() As BriraRen.BriraRen.SelectInfo = Nothing

        Try
            ' Upper bound 0 gives a single select entry, matching the single key column.
            ReDim objSelInfo(0)

            objSelInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "")

            ' The same one-entry select array is used for source and destination. Compared with
            ' the race-horse transfer, the literals here are 178, True and an empty column name
            ' instead of 555, False and "Year".
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvSkSanku, objSelInfo, gstrTNM_JvSkSanku, _
                                                      objSelInfo, udt_JvSkSanku, 178, True, "", True) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

#End Region

#End Region
End Class
