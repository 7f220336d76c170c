' Defines the FUKU_IMG table, keyed by a 60-byte Fukusyoku column and holding image bytes, and
' splits stored records back into those two parts. GfnFukuImgTable creates the table from the
' two-column list in MfnGetFields, and an already existing table counts as success.
Option Explicit On

Public Class clsFUKU_IMG
    '----------------------------------------------------------------------
    '　　 　福装着（服色）コード誌データコード
    '----------------------------------------------------------------------
    Public Shared gstrTNM_FukuImg As String = "FUKU_IMG"
    '----------------------------------------------------------------------
    '　　 　福装着（服色）コード誌データコード/テーブル定義
    '----------------------------------------------------------------------
    Public Structure gstcField
        Public Fukusyoku As String                '60
        Public ImageData() As Byte

        Public Sub SetData(ByVal PstrData As String)
            Dim strB() As Byte

            strB = Str2Byte(PstrData)

            ' The first 60 bytes become Fukusyoku and every remaining byte goes to ImageData. For
            ' a 1,060-byte record, MidB2B is called with start 61 and length 1,000.
            Fukusyoku = MidB2S(strB, 1, 60)
            ImageData = MidB2B(strB, 61, strB.Length - 60)
        End Sub
    End Structure
    '-------------------------------------------------------------------------------
    Public Shared Function GfnFukuImgTable() As Boolean
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_FukuImg, FnumInfo) = False Then
                If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    Return False
                End If
            End If
            '----------------------------------------------------------------------
            Return True
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '----------------------------------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try

            ' Two columns: the 60-byte key, and ImageData declared with width 0, while SetData
            ' gives ImageData every byte after position 60.
            ReDim FnumInfo(1)
            FnumInfo(0) = clsTbCreate.GfnSetFieldInfo("Fukusyoku", 60, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(1) = clsTbCreate.GfnSetFieldInfo("ImageData", 0, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            Return FnumInfo

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
