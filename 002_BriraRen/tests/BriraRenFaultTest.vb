Imports System.IO
Imports BriraRen.BriraRen
Imports Xunit

''' <summary>
''' Faults found on the jobs' path, each kept by the test that showed it.
''' </summary>
Public Class BriraRenFaultTest
    <Fact>
    Public Sub UpdateAfterCountKeepsTheOtherKeys()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim count As Long
        Write(db, Rec("B", "bbbbbbbbbbbbbbbbbbbb"), Rec("A", "aaaaaaaaaaaaaaaaaaaa"))
        ' The count sorts the index, which moves A's slot under the writer's cached slot numbers.
        Assert.True(db.DataSelectCount("T", 0, Sel("Key", ""), COMPPARE.COMP_EQU, count))
        Write(db, Rec("A", "q7x9k2m4z1p8w3r6t5y0"))
        Assert.Equal("A B", Keys(db, 0, Sel("Key", "")))
    End Sub

    <Fact>
    Public Sub SecondInPlaceUpdateKeepsTheSecondaryIndex()
        Dim db As BriraRen.BriraRen = NewDb()
        Assert.True(db.TableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 20}}))
        Write(db, Rec("A", "v1"), Rec("A", "v2"), Rec("A", "v3"))
        Assert.Equal("A", Keys(db, 1, Sel("Val", "v3")))
        Assert.Equal("", Keys(db, 1, Sel("Val", "v2")))
    End Sub

    <Fact>
    Public Sub WriteAfterAnInsertComparesWithTheStoredRecord()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim data As Object = ""
        Write(db, Rec("A", "1"), Rec("A", "2"), Rec("B", "3"))
        ' A is compared with its stored bytes, not with B's, which were written last.
        Assert.False(db.DataWrite("T", Rec("A", "2"), False))
        Assert.Equal(ERR_STATUS.ERR_WRITE_DATA_SAME, db.ErrCode)
        Assert.True(db.DataReadOriginal(data))
        Assert.Equal(Rec("A", "2"), data)
    End Sub

    <Fact>
    Public Sub WriteAfterADeletedIndexSlot()
        Dim db As BriraRen.BriraRen = NewDb()
        Assert.True(db.TableCreate("U", {Field("Key", 4, PRIMARY_KEY.PRIMARY_KEY)}))
        Assert.True(db.TableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 20}}))
        Assert.True(db.TableDelIndex("T", 1))
        Write(db, Rec("A", "1"))
        Assert.Equal("A", Keys(db, 0, Sel("Key", "")))
    End Sub

    <Fact>
    Public Sub GarbageCollectionClearsTheSecondarySortFlag()
        Dim db As BriraRen.BriraRen = NewDb()
        Assert.True(db.TableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 20}}))
        Write(db, Rec("A", "2"), Rec("B", "1"))
        Assert.True(db.TableGarbageCollection("T"))
        ' TBLNM.adtl: 160-byte records, header first, then T's index 0 and index 1; column 160 is
        ' the sort flag.
        Dim catalogue As String = File.ReadAllText(Path.Combine(db.BriraRenPath.TrimEnd("\"c), "TBLNM.adtl"))
        Assert.Equal("T01", catalogue.Substring(2 * 160 + 100, 50).Trim())
        Assert.Equal("0"c, catalogue(3 * 160 - 1))
    End Sub

    <Fact>
    Public Sub NotEqualWithoutAnEqualRecordSelectsAll()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim count As Long
        Write(db, Rec("A", "1"), Rec("B", "2"))
        Assert.True(db.DataSelectCount("T", 0, Sel("Key", "C"), COMPPARE.COMP_NEQ, count))
        Assert.Equal(2L, count)
        Assert.Equal("A B", Keys(db, 0, Sel("Key", "C"), COMPPARE.COMP_NEQ))
    End Sub

    <Fact>
    Public Sub UpgradeFromV04RunsEveryStep()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim name As String = "", version As String = "", apl As String = ""
        Dim file As String = Path.Combine(db.BriraRenPath.TrimEnd("\"c), "TBLNM.adtl")
        Write(db, Rec("A", "1"))
        ' A V04.02.00 catalogue has 150-byte records, without the flag columns.
        Dim records() As Byte = IO.File.ReadAllBytes(file)
        Dim catalogue() As Byte = Enumerable.Range(0, records.Length \ 160).SelectMany(Function(i) records.Skip(i * 160).Take(150)).ToArray()
        Text.Encoding.ASCII.GetBytes("V04.02.00").CopyTo(catalogue, 50)
        IO.File.WriteAllBytes(file, catalogue)
        Assert.True(db.DataConvert())
        Assert.True(db.DBInfoGet(name, version, apl))
        Assert.Equal({"V05.02.00", "test"}, {version, apl})
        ' The V05.00.00 step gives the header its flag columns.
        Assert.Equal("0000000000", IO.File.ReadAllText(file).Substring(150, 10))
        Assert.Equal("A", Keys(db, 0, Sel("Key", "")))
    End Sub
End Class
