Imports System.IO
Imports Xunit
Imports BriraRen.BriraRen
Imports UmaJVData

Public Class IndexInfTest
    <Fact>
    Public Sub SetIndexFindsTheRecordThroughTheIndexBuiltWithSetFieldInfo()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "UmaJVDataTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The temporary database folder is removed in Finally even when an assertion fails.
        Try
            Dim db As New BriraRen.BriraRen()
            db.BriraRenPath = dir
            Assert.True(db.DBCreate("UmaJVDataTest"))
            ' Four fields of 4, 4, 2 and 10 characters make each written record a 20-character
            ' string.
            Dim fields(3) As DataFieldInfo
            fields(0) = Field("Year", 4, PRIMARY_KEY.PRIMARY_KEY)
            fields(1) = Field("MonthDay", 4, PRIMARY_KEY.PRIMARY_KEY)
            fields(2) = Field("Umaban", 2, PRIMARY_KEY.PRIMARY_KEY)
            fields(3) = Field("KettoNum", 10, PRIMARY_KEY.NOT_KEY)
            Assert.True(db.TableCreate("SE", fields))
            Dim indexFields() As FieldInfo = Nothing
            ' SetFieldInfo fills indexFields for index 1 of table SE.
            JV_SE_RACE_UMA_INDEX_1.SetFieldInfo(indexFields)
            Assert.True(db.TableAddIndex("SE", 1, indexFields))
            ' This record shares KettoNum with the target but has date 0107, and the next record
            ' differs in KettoNum.
            Assert.True(db.DataWrite("SE", "20240107011234567890"))
            Assert.True(db.DataWrite("SE", "20240107029999999999"))
            Assert.True(db.DataWrite("SE", "20240114011234567890"))

            Dim key As New JV_SE_RACE_UMA_INDEX_1
            key.Initialize()
            key.KettoNum = "1234567890"
            key.Year = "2024"
            key.MonthDay = "0114"
            ' SetIndex builds stcIndexInfo from the assigned key members before the select.
            key.SetIndex()
            Dim record As Object = ""
            Assert.True(db.DataSelect("SE", 1, key.stcIndexInfo, record, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
            Assert.Equal("20240114011234567890", record)
            ' No second record matches both the date and KettoNum, so READ_NEXT returns False.
            Assert.False(db.DataSelect("SE", 1, key.stcIndexInfo, record, COMPPARE.COMP_EQU, READMODE.READ_NEXT))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    Private Shared Function Field(name As String, size As Long, key As PRIMARY_KEY) As DataFieldInfo
        ' Assigns through the function's implicit return variable Field, which is the value
        ' returned.
        Field.strFiledName = name
        Field.lngSize = size
        Field.enuPrimaryKey = key
    End Function
End Class
