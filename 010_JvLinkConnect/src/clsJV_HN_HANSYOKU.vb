''' <summary>
''' Defines the stored layout of the breeding-horse pedigree table and creates or rebuilds that
''' table through the shared clsDbCreate.gBriraRen object. MfnGetFields is the single source of the
''' twenty-column layout, used both for first-time creation and for the rebuild. The rebuild moves
''' the live table to the backup name before creating a fresh one. GfnHnHansyokuTableTransfer_4X0
''' must run after that, because it copies rows from the backup name into the new table using
''' HansyokuNum. Every method passes any exception up to its caller.
''' </summary>
Public Class clsJV_HN_HANSYOKU
    ''' <summary>
    ''' Live table name, used by both creation and migration.
    ''' </summary>
    Public Shared gstrTNM_JvHnHansyoku As String = "JV_HN_HANSYOKU"
    ''' <summary>
    ''' The old table is moved under this name before the rebuild, and the transfer reads from it.
    ''' </summary>
    Public Shared gstrTNM_BkupJvHnHansyoku As String = "JV4X0_HN_HANSYOKU"
#Region "テーブル定義"

    '-----------------------------------------------------------------------------
    '   機能：　血統情報(繁殖馬).　定義体
    ' 　引数：　なし
    '-----------------------------------------------------------------------------
    Public Shared Function GfnHnHansyokuTable() As Boolean
        Dim HEN_HNField() As BriraRen.BriraRen.DataFieldInfo = Nothing


        Try
            '血統情報(繁殖馬)
            '===================================
            'フィールド設定
            HEN_HNField = MfnGetFields()

            'テーブル生成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHnHansyoku, HEN_HNField) = False Then
                ' An already existing table counts as success, so this can be called on every
                ' start. Any other create failure uses Exit Function, which returns the Boolean
                ' default False.
                If clsDbCreate.gBriraRen.ErrCode <> BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    'エラーの場合、異常終了
                    Exit Function
                End If
            End If

            '血統情報(繁殖馬)終了
            '===================================

            '正常終了
            Return True

        Catch oExcept As Exception
            '例外発生
            Throw oExcept
        End Try

    End Function

    '-----------------------------------------------------------------------------
    '   機能：　血統情報(繁殖馬)のフィールド定義
    ' 　引数：　なし
    '-----------------------------------------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim HEN_HNField() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Each call builds a new array, so a caller that edits the returned layout does not affect
        ' later callers.
        Try
            ' Twenty slots, 0 to 19, with crlf in the last one.
            ReDim HEN_HNField(19)

            ' 2018/08/08 レコードスペック・データ区分・データ作成年月日フィールド追加 -------------------------ここから


            HEN_HNField(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            ' Slot order here is column order. Inserting a field means shifting every later index
            ' and raising the ReDim bound so that crlf stays last.
            HEN_HNField(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            ' HansyokuNum is the only key field. KettoNum is stored but is not part of the key.
            HEN_HNField(3) = clsTbCreate.GfnSetFieldInfo("HansyokuNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_01)
            ' This column keeps its eight-wide slot between HansyokuNum and KettoNum, so the
            ' columns after it keep their positions in the layout.
            HEN_HNField(4) = clsTbCreate.GfnSetFieldInfo("reserved", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(5) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(6) = clsTbCreate.GfnSetFieldInfo("DelKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(7) = clsTbCreate.GfnSetFieldInfo("Bamei", 36, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(8) = clsTbCreate.GfnSetFieldInfo("BameiKana", 40, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(9) = clsTbCreate.GfnSetFieldInfo("BameiEng", 80, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(10) = clsTbCreate.GfnSetFieldInfo("BirthYear", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(11) = clsTbCreate.GfnSetFieldInfo("SexCD", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(12) = clsTbCreate.GfnSetFieldInfo("HinsyuCD", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(13) = clsTbCreate.GfnSetFieldInfo("KeiroCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(14) = clsTbCreate.GfnSetFieldInfo("HansyokuMochiKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(15) = clsTbCreate.GfnSetFieldInfo("ImportYear", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(16) = clsTbCreate.GfnSetFieldInfo("SanchiName", 20, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(17) = clsTbCreate.GfnSetFieldInfo("HansyokuFNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HNField(18) = clsTbCreate.GfnSetFieldInfo("HansyokuMNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)

            ' 2018/08/08 レコードスペック・データ区分・データ作成年月日フィールド追加 -------------------------ここまで

            'クリアフラグセット
            HEN_HNField(19) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)

            ' Creation, rebuild and transfer all depend on this one definition, so any change here
            ' alters all three.
            Return HEN_HNField

        Catch oExcept As Exception
            '例外発生
            Throw oExcept
        End Try

    End Function

#End Region

    '-----------------------------------------------------------------------------
    '   機能：　JV_HN_HANSYOKUテーブル再作成（4.X.0対応）
    ' 　引数：　なし
    '   戻値：　True:成功
    '-----------------------------------------------------------------------------
    Public Shared Function GfnHnHansyokuTableUpdate_4X0() As Boolean
        Dim rstitem() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '既にリネームしている場合はスキップ
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvHnHansyoku, gstrTNM_BkupJvHnHansyoku) Then
                ' Returning here means TableCreate is never reached, so the live name is only
                ' rebuilt after gfnTableMove reports success.
                Return False
            End If

            'フィールド設定
            rstitem = MfnGetFields()

            ' テーブル生成
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHnHansyoku, rstitem) Then
                ' Unlike GfnHnHansyokuTable, this method does not check ErrCode. Any TableCreate
                ' failure, including the table already existing, ends with False.
                Return False
            End If

            ' Returning True only means the move and the create both succeeded. The rows are still
            ' in the backup table until the transfer method runs.
            Return True
        Catch oExcept As Exception
            Throw oExcept
        Finally
        End Try
    End Function

    '-----------------------------------------------------------------------------
    '   機能：　JV_HN_HANSYOKUテーブル作成（4.X.0フォーマット）
    '           取得フィールド、書き込みフィールド共にキー（自動で日付を入れる）
    ' 　引数：　なし
    '   戻値：　True:成功
    '-----------------------------------------------------------------------------
    Public Shared Function GfnHnHansyokuTableTransfer_4X0() As Boolean
        ' This one instance goes to GfnJvTableTransfer_4X0 together with both table names. This
        ' method does not touch it otherwise.
        Dim JvHnHansyoku As New JVLink_Stluct_4X0.JV_HN_HANSYOKU
        Dim rstitem() As BriraRen.BriraRen.SelectInfo = Nothing

        Try

            '取得するフィールド情報作成
            ReDim rstitem(0) 'キーフィールドの配列数
            ' HansyokuNum is the only key in MfnGetFields, so a single entry with an empty value
            ' is enough. The same array is passed as both the read list and the write list.
            rstitem(0) = clsTbCreate.GfnSetSelectFieldInfo("HansyokuNum", "") 'キーフィールド

            '血統情報(繁殖馬)
            '===================================
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvHnHansyoku, rstitem, gstrTNM_JvHnHansyoku, rstitem, JvHnHansyoku, 245, True, "", True) Then
                ' A False result from the shared transfer routine is returned unchanged. No
                ' cleanup of either table happens here.
                Return False
            End If

            ' Both tables still exist at this point. This method neither drops nor renames the
            ' backup name.
            Return True

        Catch oExcept As Exception
            Throw oExcept
        Finally
        End Try
    End Function

End Class
