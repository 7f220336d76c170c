' Defines the weather table's schema and handles creating it and migrating it from the older 4X0
' layout. MfnGetFields builds one 17-column list that both creation paths use, with seven of those
' columns forming the primary key. GfnJvWeWeatherTable creates the table fresh.
' GfnJvWeWeatherTableUpdate_4X0 moves the existing table to the backup name and then recreates it,
' after which GfnJvWeWeatherTableTransfer_4X0 copies rows from the backup into the new table. The
' update must run before the transfer, because the transfer reads from the name the update passes
' as the move target.
Option Explicit On


Imports BriraRen.BriraRen
Imports BriraRen.clsDb
Imports BriraRen.clsString
Imports BriraRen.clsFile

''' <summary>
''' JV_WE_WEATHERテーブル処理クラス
''' </summary>
Public Class clsJV_WE_WEATHER

    ''' <summary>テーブル名(JV_WE_WEATHER)</summary>
    Public Shared gstrTNM_JvWeWeather As String = "JV_WE_WEATHER"
    ''' <summary>テーブル名(JV4X0_WE_WEATHER)</summary>
    Public Shared gstrTNM_BkupJvWeWeather As String = "JV4X0_WE_WEATHER"


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     JV_WE_WEATHERテーブルを作成する
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    ''' <returns>作成可否(True:作成成功、False:作成失敗)</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function GfnJvWeWeatherTable() As Boolean

        ' Filled from MfnGetFields, so this table and the one rebuilt by the update path share a
        ' single schema.
        Dim udtFields() As DataFieldInfo = Nothing

        Try

            udtFields = MfnGetFields()


            If (Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvWeWeather, udtFields)) Then
                ' A failed create whose error code reports that the table already exists counts as
                ' success, so calling this on a database that already has the table returns True;
                ' any other error code returns False.
                If (clsDbCreate.gBriraRen.ErrCode = ERR_STATUS.ERR_TABLE_EXIST) Then
                    '↓添付資料に記載している事象の対策（テーブルロックされてCREATEに失敗する場合がある）ため、2018.11.14
                    Return True
                Else
                    Return False
                End If
            End If

            Return True

        Catch exp As Exception

            Throw exp

        End Try

    End Function
    ''' <summary>
    ''' テーブルフィールドを返す
    ''' </summary>
    Private Shared Function MfnGetFields() As DataFieldInfo()

        Dim udtFields() As DataFieldInfo = Nothing

        Try

            ' An upper bound of 16 gives 17 slots, indexes 0 to 16, and every one is filled below;
            ' adding a column means raising this bound too.
            ReDim udtFields(16)

            ' The widths below total 42: 2+1+8, then 4+4+2+2+2+8+1 for the key columns, six 1-wide
            ' columns, and 2.
            udtFields(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, PRIMARY_KEY.FALSE_KEY)
            udtFields(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, PRIMARY_KEY.FALSE_KEY)
            ' Indexes 3 to 9 carry TRUE_KEY, so Year, MonthDay, JyoCD, Kaiji, Nichiji, HappyoTime
            ' and HenkoID together form a seven-column composite key.
            udtFields(3) = clsTbCreate.GfnSetFieldInfo("Year", 4, PRIMARY_KEY.TRUE_KEY)
            udtFields(4) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, PRIMARY_KEY.TRUE_KEY)
            udtFields(5) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, PRIMARY_KEY.TRUE_KEY)
            udtFields(6) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, PRIMARY_KEY.TRUE_KEY)
            udtFields(7) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, PRIMARY_KEY.TRUE_KEY)
            udtFields(8) = clsTbCreate.GfnSetFieldInfo("HappyoTime", 8, PRIMARY_KEY.TRUE_KEY)
            udtFields(9) = clsTbCreate.GfnSetFieldInfo("HenkoID", 1, PRIMARY_KEY.TRUE_KEY)
            udtFields(10) = clsTbCreate.GfnSetFieldInfo("TenkoCD1", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(11) = clsTbCreate.GfnSetFieldInfo("SibaBabaCD1", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(12) = clsTbCreate.GfnSetFieldInfo("DirtBabaCD1", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(13) = clsTbCreate.GfnSetFieldInfo("TenkoCD2", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(14) = clsTbCreate.GfnSetFieldInfo("SibaBabaCD2", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(15) = clsTbCreate.GfnSetFieldInfo("DirtBabaCD2", 1, PRIMARY_KEY.FALSE_KEY)
            udtFields(16) = clsTbCreate.GfnSetFieldInfo("crlf", 2, PRIMARY_KEY.FALSE_KEY)

            Return udtFields

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     JV_WE_WEATHERテーブルを作成する(バックアップ用)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    ''' <returns>作成可否(True:作成成功、False:作成失敗)</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function GfnJvWeWeatherTableUpdate_4X0() As Boolean

        Dim udtFields() As DataFieldInfo = Nothing

        Try

            ' The move runs first; if it fails, the function returns False before any new table is
            ' created.
            If (clsJvCommon.gfnTableMove(gstrTNM_JvWeWeather, gstrTNM_BkupJvWeWeather) = False) Then
                Return False
            End If

            udtFields = MfnGetFields()


            ' Unlike GfnJvWeWeatherTable, any create failure here returns False, including a table
            ' that already exists.
            If (Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvWeWeather, udtFields)) Then
                Return False
            End If

            Return True

        Catch exp As Exception

            Throw exp

        Finally
            ' Runs on every exit path, including the early returns, and releases the field array.
            Erase udtFields
        End Try

    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 過去バージョン(4.0〜4.5.1)スキーマからの移送
    ''' </summary>
    ''' ----------------------------------------------------------------------------
    Public Shared Function GfnJvWeWeatherTableTransfer_4X0() As Boolean

        ' udtSrc is not assigned in this method; it goes into the transfer call unchanged.
        Dim udtSrc As JVLink_Stluct_4X0.JV_WE_WEATHER
        Dim udtSels() As SelectInfo = Nothing           '退避ウインドウ用SELECT情報
        With udtSrc
            Try
                ' An upper bound of 6 gives seven entries, the same seven columns that
                ' MfnGetFields marks as primary key.
                ReDim udtSels(6)
                udtSels(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
                udtSels(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
                udtSels(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
                udtSels(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
                udtSels(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
                udtSels(5) = clsTbCreate.GfnSetSelectFieldInfo("HappyoTime", "")
                udtSels(6) = clsTbCreate.GfnSetSelectFieldInfo("HenkoID", "")

                ' The same selection array is passed for both the backup source and the current
                ' destination table, and 42 equals the sum of the field widths in MfnGetFields; a
                ' False result from the transfer is returned as False.
                If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvWeWeather, udtSels, gstrTNM_JvWeWeather, udtSels, udtSrc,
                                                        42, False, "", True) Then
                    Return (False)
                End If

                Return True
            Catch exp As Exception
                Throw exp
            End Try

        End With

    End Function

End Class
