' Defines the JV_BR_BREEDER table layout and provides three operations on it: plain creation, a
' rebuild that moves the existing table to the JV4X0_ name and recreates it, and a transfer of
' rows from that backup back into the new table. All three share the private field list and the
' two table-name fields. The transfer depends on the rebuild having run first, since its source is
' the backup table. Both update operations report a helper failure as False, and exceptions are
' rethrown to the caller.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports BriraRen.BriraRen

Public Class clsJV_BR_BREEDER

    '対象テーブル
    Public Shared gstrTNM_JvBrBreeder As String = "JV_BR_BREEDER"
    ''' <summary>
    ''' Backup name. The rebuild moves the live table here, and the transfer then reads it back from
    ''' here.
    ''' </summary>
    Public Shared gstrTNM_BkupJvBrBreeder As String = "JV4X0_BR_BREEDER"

    ''' <summary>
    ''' JV_BR_BREEDER_テーブル作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnBrBreederTable() As Boolean

        Dim udtFieldInfos() As DataFieldInfo = Nothing

        Try
            'フィールド情報取得
            udtFieldInfos = MfnGetFields()

            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvBrBreeder, udtFieldInfos) Then

                ' ERR_TABLE_EXIST is treated as success, so repeated calls on an already created
                ' table still return True. Every other failure returns False.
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
    ''' JV_BR_BREEDER_フィールド定義
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function MfnGetFields() As DataFieldInfo()

        'フィールド情報
        Dim udtFieldInfos() As DataFieldInfo = Nothing

        ' ReDim(27) gives 28 slots, and indices 0 through 27 are all filled below. A column added
        ' without raising the bound would overflow the array.
        Try
            'フィールド項目数セット
            ReDim udtFieldInfos(27)

            'フィールド情報定義
            udtFieldInfos(0) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, 0)
            udtFieldInfos(1) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, 0)
            udtFieldInfos(2) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, 0)
            ' BreederCode is the only column created with 1 as the third argument. It is also the
            ' single select field the transfer uses.
            udtFieldInfos(3) = clsTbCreate.GfnSetFieldInfo("BreederCode", 8, 1)
            udtFieldInfos(4) = clsTbCreate.GfnSetFieldInfo("BreederName_Co", 72, 0)
            udtFieldInfos(5) = clsTbCreate.GfnSetFieldInfo("BreederName", 72, 0)
            udtFieldInfos(6) = clsTbCreate.GfnSetFieldInfo("BreederNameKana", 72, 0)
            udtFieldInfos(7) = clsTbCreate.GfnSetFieldInfo("BreederNameEng", 168, 0)
            udtFieldInfos(8) = clsTbCreate.GfnSetFieldInfo("Address", 20, 0)
            udtFieldInfos(9) = clsTbCreate.GfnSetFieldInfo("SetYear1", 4, 0)
            udtFieldInfos(10) = clsTbCreate.GfnSetFieldInfo("HonSyokinTotal1", 10, 0)
            udtFieldInfos(11) = clsTbCreate.GfnSetFieldInfo("FukaSyokin1", 10, 0)
            udtFieldInfos(12) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu11", 6, 0)
            udtFieldInfos(13) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu21", 6, 0)
            udtFieldInfos(14) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu31", 6, 0)
            udtFieldInfos(15) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu41", 6, 0)
            udtFieldInfos(16) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu51", 6, 0)
            udtFieldInfos(17) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu61", 6, 0)
            udtFieldInfos(18) = clsTbCreate.GfnSetFieldInfo("SetYear2", 4, 0)
            udtFieldInfos(19) = clsTbCreate.GfnSetFieldInfo("HonSyokinTotal2", 10, 0)
            udtFieldInfos(20) = clsTbCreate.GfnSetFieldInfo("FukaSyokin2", 10, 0)
            udtFieldInfos(21) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu12", 6, 0)
            udtFieldInfos(22) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu22", 6, 0)
            udtFieldInfos(23) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu32", 6, 0)
            udtFieldInfos(24) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu42", 6, 0)
            udtFieldInfos(25) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu52", 6, 0)
            udtFieldInfos(26) = clsTbCreate.GfnSetFieldInfo("ChakuKaisu62", 6, 0)
            ' crlf closes the list as index 27, so the column order follows the order of these
            ' assignments.
            udtFieldInfos(27) = clsTbCreate.GfnSetFieldInfo("crlf", 2, 0)

            Return udtFieldInfos

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV_BR_BREEDER_テーブル更新処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnBrBreederTableUpdate_4X0() As Boolean

        Dim udtFieldInfos() As DataFieldInfo = Nothing

        Try
            'テーブル退避処理
            If Not clsJvCommon.gfnTableMove(gstrTNM_JvBrBreeder, gstrTNM_BkupJvBrBreeder) Then
                ' If moving the live table to the backup name fails, the method stops before
                ' creating anything, and the existing table keeps its name.
                Return False
            End If

            'フィールド情報取得
            udtFieldInfos = MfnGetFields()

            'テーブルリストアチェック
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvBrBreeder, udtFieldInfos) Then
                ' Unlike GfnBrBreederTable, any create failure, including an existing table,
                ' returns False. The data already moved stays under the backup name.
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JV_BR_BREEDER_テーブル追加変換処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GfnBrBreederTableTransfer_4X0() As Boolean

        Dim udtSelectInfos() As SelectInfo = Nothing
        Dim uJVData As JVLink_Stluct_4X0.JV_BR_BREEDER = New JVLink_Stluct_4X0.JV_BR_BREEDER()

        Try
            'テーブル転送
            ReDim udtSelectInfos(0)
            udtSelectInfos(0) = clsTbCreate.GfnSetSelectFieldInfo("BreederCode", "")
            ' The backup table is the source and the live table the destination, both described by
            ' the same BreederCode select list. This call passes 537 and True where the owner
            ' transfer passes 477 and False.
            If Not clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvBrBreeder, udtSelectInfos, _
                                                      gstrTNM_JvBrBreeder, udtSelectInfos, _
                                                      uJVData, 537, True, "", True) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
