''' <summary>
''' Defines the layout of the table named by gstrTNM_JvHcHanro and builds it through the shared
''' clsDbCreate.gBriraRen engine: a fixed 15-field list from MfnGetFields, four of which form the
''' primary key, plus index 1 over those same four fields in a different order. GfnJvHcHanroTable
''' deletes, recreates and indexes the table. For the 4.X.0 format, GfnJvHcHanroTableUpdate_4X0
''' hands the current and backup names to clsJvCommon.gfnTableMove and recreates the table from the
''' same layout. GfnJvHcHanroTableTransfer_4X0 then copies rows from the backup name into it, so
''' Update must run first. Failures come back as False, and exceptions are rethrown to the caller.
''' </summary>
Public Class clsJV_HC_HANRO
    ''' <summary>
    ''' Name used by every create, index and transfer call in this class; being a public shared
    ''' field, reassigning it redirects all of them.
    ''' </summary>
    Public Shared gstrTNM_JvHcHanro As String = "JV_HC_HANRO"
    ''' <summary>
    ''' Name passed as the move target in GfnJvHcHanroTableUpdate_4X0 and read from as the source in
    ''' GfnJvHcHanroTableTransfer_4X0.
    ''' </summary>
    Public Shared gstrTNM_BkupJvHcHanro As String = "JV4X0_HC_HANRO"

#Region "テーブル定義"
    '-----------------------------------------------------------------------------
    '   機能：　開催－脚部情報テーブル　定義体
    ' 　引数：　なし
    '-----------------------------------------------------------------------------
    Public Shared Function GfnJvHcHanroTable() As Boolean
        Dim HEN_HanroField() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Dim HEN_HanroIndex1() As BriraRen.BriraRen.FieldInfo = Nothing

        ' Preset to False so each bare Exit Function below reports failure.
        GfnJvHcHanroTable = False

        Try
            '開催－脚部情報テーブル作成
            '===========================
            'フィールド設定
            HEN_HanroField = MfnGetFields()

            'テーブル削除
            clsDbCreate.gBriraRen.TableDelete(gstrTNM_JvHcHanro)

            'テーブル生成
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHcHanro, HEN_HanroField) = False Then
                ' A table-exists error counts as success, but returning here also skips adding
                ' index 1.
                If clsDbCreate.gBriraRen.ErrCode <> BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    'エラーの場合、異常終了
                    Exit Function
                End If
                '既に存在する場合、正常終了
                Return True
            End If

            'インデックス設定（1つ目）
            HEN_HanroIndex1 = MfnGetIndex1Fields()
            ' Index number 1, keyed KettoNum, ChokyoDate, ChokyoTime, TresenKubun as built by
            ' MfnGetIndex1Fields.
            If clsDbCreate.gBriraRen.TableAddIndex(gstrTNM_JvHcHanro, 1, HEN_HanroIndex1) = False Then
                ' An index-exists error is treated as success, like the table-exists case above.
                If clsDbCreate.gBriraRen.ErrCode <> BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_EXIST Then
                    '失敗の場合、異常終了
                    Exit Function
                End If
                '既に存在する場合、正常終了
                Return True
            End If

            '開催－脚部情報取得テーブル作成終了
            '===================================

            '正常終了
            Return True

        Catch oExcept As Exception
            '例外発生
            Throw oExcept
        End Try
    End Function

    '-----------------------------------------------------------------------------
    '   機能：　JV_HC_HANROテーブルのフィールド定義
    ' 　引数：　なし
    '-----------------------------------------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim HEN_HanroField() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' Bound 14 gives slots 0 to 14, one per assignment below; adding a field requires
            ' raising this bound.
            ReDim HEN_HanroField(14)

            ' 2018/08/08 レコードスペック・データ区分・データ作成年月日フィールド追加 -------------------------ここから


            HEN_HanroField(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            ' The four PRIMARY_KEY_01 fields TresenKubun, ChokyoDate, ChokyoTime and KettoNum
            ' together form the key, with widths 1 + 8 + 4 + 10 = 23.
            HEN_HanroField(3) = clsTbCreate.GfnSetFieldInfo("TresenKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_01)
            HEN_HanroField(4) = clsTbCreate.GfnSetFieldInfo("ChokyoDate", 8, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_01)
            HEN_HanroField(5) = clsTbCreate.GfnSetFieldInfo("ChokyoTime", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_01)
            HEN_HanroField(6) = clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_01)
            HEN_HanroField(7) = clsTbCreate.GfnSetFieldInfo("HaronTime4", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(8) = clsTbCreate.GfnSetFieldInfo("LapTime4", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(9) = clsTbCreate.GfnSetFieldInfo("HaronTime3", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(10) = clsTbCreate.GfnSetFieldInfo("LapTime3", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(11) = clsTbCreate.GfnSetFieldInfo("HaronTime2", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(12) = clsTbCreate.GfnSetFieldInfo("LapTime2", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)
            HEN_HanroField(13) = clsTbCreate.GfnSetFieldInfo("LapTime1", 3, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)

            ' 2018/08/08 レコードスペック・データ区分・データ作成年月日フィールド追加 -------------------------ここまで

            'クリアフラグセット
            HEN_HanroField(14) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY_NO)

            ' Field widths total 2+1+8+1+8+4+10+4+3+4+3+4+3+3+2 = 60, the same number passed as
            ' the sixth argument of the transfer call in GfnJvHcHanroTableTransfer_4X0.
            Return HEN_HanroField

        Catch oExcept As Exception
            '例外発生
            Throw oExcept
        End Try

    End Function

    '-----------------------------------------------------------------------------
    '   機能：　JV_HC_HANROテーブルのインデックス（１つめ）
    '           定義体
    ' 　引数：　なし
    '-----------------------------------------------------------------------------
    Private Shared Function MfnGetIndex1Fields() As BriraRen.BriraRen.FieldInfo()
        Dim HEN_HanroIndex1() As BriraRen.BriraRen.FieldInfo = Nothing

        Try
            ' Bound 3 gives four entries; here KettoNum leads, unlike the field order in
            ' MfnGetFields.
            ReDim HEN_HanroIndex1(3)
            ' strFiledName is the member name exactly as the library structure declares it.
            HEN_HanroIndex1(0).strFiledName = "KettoNum"
            HEN_HanroIndex1(0).lngSize = 10
            HEN_HanroIndex1(1).strFiledName = "ChokyoDate"
            HEN_HanroIndex1(1).lngSize = 8
            HEN_HanroIndex1(2).strFiledName = "ChokyoTime"
            HEN_HanroIndex1(2).lngSize = 4
            HEN_HanroIndex1(3).strFiledName = "TresenKubun"
            HEN_HanroIndex1(3).lngSize = 1

            Return HEN_HanroIndex1

        Catch oExcept As Exception
            '例外発生
            Throw oExcept
        End Try

    End Function

#End Region

    '-----------------------------------------------------------------------------
    '   機能：　JV_HC_HANROテーブル再作成（4.X.0対応）
    ' 　引数：　なし
    '   戻値：　True:成功
    '-----------------------------------------------------------------------------
    Public Shared Function GfnJvHcHanroTableUpdate_4X0() As Boolean
        Dim rstitem() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            '既にリネームしている場合はスキップ
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvHcHanro, gstrTNM_BkupJvHcHanro) Then
                Return False
            End If

            'フィールド設定
            rstitem = MfnGetFields()

            ' テーブル生成
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvHcHanro, rstitem) Then
                Return False
            End If

            Return True
        Catch oExcept As Exception
            Throw oExcept
        Finally
        End Try
    End Function

    '-----------------------------------------------------------------------------
    '   機能：　JV_HC_HANROテーブル作成（4.X.0フォーマット）
    '           取得フィールド、書き込みフィールド共にキー（自動で日付を入れる）
    ' 　引数：　なし
    '   戻値：　True:成功
    '-----------------------------------------------------------------------------
    Public Shared Function GfnJvHcHanroTableTransfer_4X0() As Boolean
        ' Empty 4.X.0 record structure handed to the transfer routine.
        Dim JvHcHanro As New JVLink_Stluct_4X0.JV_HC_HANRO
        Dim rstitem() As BriraRen.BriraRen.SelectInfo = Nothing

        Try

            '取得するフィールド情報作成
            ReDim rstitem(3) 'キーフィールドの配列数
            ' The four key fields in the table's key order, each with an empty second argument.
            rstitem(0) = clsTbCreate.GfnSetSelectFieldInfo("TresenKubun", "") 'キーフィールド
            rstitem(1) = clsTbCreate.GfnSetSelectFieldInfo("ChokyoDate", "") 'キーフィールド
            rstitem(2) = clsTbCreate.GfnSetSelectFieldInfo("ChokyoTime", "") 'キーフィールド
            rstitem(3) = clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "") 'キーフィールド

            '開催－脚部情報テーブル作成終了
            '===================================
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvHcHanro, rstitem, gstrTNM_JvHcHanro, rstitem, JvHcHanro, 60, False, "", True) Then
                Return False
            End If

            Return True

        Catch oExcept As Exception
            Throw oExcept
        Finally
        End Try
    End Function

End Class
