' Creates the JV_CK_CHAKU table from the field definitions returned by MfnGetFields, and treats an
' already existing table as success.
Option Strict Off
Option Explicit On
Imports BriraRen.BriraRen
Imports GalnoLio.GalnoLio
Partial Public Class clsJV_CK_CHAKU

    '-- データベース上のテーブル名とフィールド名（２段目以降の名前、名称）-------
    ''' <summary>テーブル名（競走馬）</summary>
    Public Shared gstrTNM_JvCkChaku As String = "JV_CK_CHAKU"
    ''' <summary>バックアップ用テーブル名（競走馬）</summary>
    Public Shared gstrTNM_BkupJvCkChaku As String = "JV4X0_CK_CHAKU"

    ' テーブル作成処理................................................... 
    Public Shared Function GfnCkChakuTable() As Boolean

        Dim typFields() As DataFieldInfo
        Try

            ' フィールド定義情報取得
            typFields = MfnGetFields()
            ' テーブル作成
            If Not clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvCkChaku, typFields) Then
                ' テーブル存在時は正常終了
                If clsDbCreate.gBriraRen.ErrCode = 11 Then
                    Return True
                End If

                ' Any other failure is returned as False rather than thrown, and
                ' clsDbCreate.gBriraRen.ErrCode still holds its cause.
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Exceptions from MfnGetFields or TableCreate reach the caller instead of becoming
            ' False.
            Throw ex
        End Try
    End Function

End Class
