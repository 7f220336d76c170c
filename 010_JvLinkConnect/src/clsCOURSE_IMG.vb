Option Explicit On

''' <summary>
''' Table of course images keyed by the course code (60 bytes), like clsFUKU_IMG.
''' </summary>
Public Class clsCOURSE_IMG
    '----------------------------------------------------------------------
    '　　 　コース図データ
    '----------------------------------------------------------------------
    Public Shared gstrTNM_CourseImg As String = "COURSE_IMG"
    '-------------------------------------------------------------------------------
    Public Shared Function GfnCourseImgTable() As Boolean
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' The fields come from MfnGetFields, and the table is created in the shared database
            ' clsDbCreate.gBriraRen.
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_CourseImg, FnumInfo) = False Then
                ' ERR_TABLE_EXIST counts as success, so calling this again on a database that
                ' already has the table returns True; any other TableCreate failure returns False.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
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

            ' Two fields: a 60-byte Course key and ImageData, declared with size 0 and NOT_KEY, so
            ' Course alone identifies a row.
            ReDim FnumInfo(1)
            FnumInfo(0) = clsTbCreate.GfnSetFieldInfo("Course", 60, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY)
            FnumInfo(1) = clsTbCreate.GfnSetFieldInfo("ImageData", 0, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            Return FnumInfo

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
