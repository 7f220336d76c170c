Imports System.IO
Imports System.Text
Imports BriraRen.BriraRen
Imports Xunit

''' <summary>
''' Each test gets its own database folder from NewDb, so no test depends on what another test has
''' written or on the order the tests run in.
''' </summary>
Public Class BriraRenJobTest
    <Fact>
    Public Sub DatabaseIsCreatedReadAndConvertedFromAnOlderVersion()
        ' The empty table name leaves the database without tables, and a second DBCreate on the
        ' same folder is refused with ERR_DB_EXIST.
        Dim db As BriraRen.BriraRen = NewDb("")
        Dim name As String = "", version As String = "", apl As String = ""
        Assert.False(db.DBCreate("again"))
        Assert.Equal(ERR_STATUS.ERR_DB_EXIST, db.ErrCode)
        Assert.True(db.DBInfoGet(name, version, apl))
        Assert.Equal({"BriraRen", "V05.02.00", "test"}, {name, version, apl})

        ' The catalogue's header holds the version text at byte 50; writing an older version there
        ' makes DBInfoGet still succeed but report ERR_DB_CONVERT, until DataConvert brings it to
        ' V05.02.00 and the error code returns to NO_ERR.
        Dim file As String = Path.Combine(db.BriraRenPath.TrimEnd("\"c), "TBLNM.adtl")
        Dim header() As Byte = IO.File.ReadAllBytes(file)
        Encoding.ASCII.GetBytes("V05.01.01").CopyTo(header, 50)
        IO.File.WriteAllBytes(file, header)
        Assert.True(db.DBInfoGet(name, version, apl))
        Assert.Equal(ERR_STATUS.ERR_DB_CONVERT, db.ErrCode)
        Assert.True(db.DataConvert())
        Assert.True(db.DBInfoGet(name, version, apl))
        Assert.Equal({"V05.02.00", "test"}, {version, apl})
        Assert.Equal(ERR_STATUS.NO_ERR, db.ErrCode)
    End Sub

    <Fact>
    Public Sub TableIsCreatedListedDescribedAndDeleted()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim names() As String = Nothing
        Dim fields() As DataFieldInfo = Nothing
        ' A table with no primary-key field is refused with ERR_FIELD_NOT_PRIMARY, so T stays the
        ' only table in the list.
        Assert.False(db.TableCreate("NoKey", {Field("Val", 5, PRIMARY_KEY.NOT_KEY)}))
        Assert.Equal(ERR_STATUS.ERR_FIELD_NOT_PRIMARY, db.ErrCode)
        Assert.True(db.TableNameGet(names))
        Assert.Equal({"T"}, names)
        Assert.True(db.TableFieldInfoGet("T", fields))
        Assert.Equal({"Key", "Val"}, fields.Select(Function(f) f.strFiledName))
        Assert.Equal(PRIMARY_KEY.PRIMARY_KEY, fields(0).enuPrimaryKey)
        Assert.Equal(20L, fields(1).lngSize)
        ' Once T is deleted no table remains, and TableNameGet then returns False with
        ' ERR_TABLE_NOT_EXIST rather than an empty array.
        Assert.True(db.TableDelete("T"))
        Assert.False(db.TableNameGet(names))
        Assert.Equal(ERR_STATUS.ERR_TABLE_NOT_EXIST, db.ErrCode)

        ' Field names of two-byte characters are padded in bytes, and are read back in bytes.
        Dim data As Object = ""
        Assert.True(db.TableCreate("W", {Field("馬番", 2, PRIMARY_KEY.PRIMARY_KEY), Field("馬名", 6, PRIMARY_KEY.NOT_KEY)}))
        Assert.True(db.TableFieldInfoGet("W", fields))
        Assert.Equal({"馬番", "馬名"}, fields.Select(Function(f) f.strFiledName))
        ' The record "01ABCDEF" is 8 characters, the 2-byte key plus the 6-byte field; ErrMessage
        ' is passed so a failure shows the library's own error text.
        Assert.True(db.DataWrite("W", "01ABCDEF"), db.ErrMessage)
        Assert.True(db.DataSelect("W", 0, Sel("馬番", "01"), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Assert.Equal("01ABCDEF", data)
    End Sub

    <Fact>
    Public Sub SecondaryIndexIsAddedReadRemadeAndDeleted()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim info() As SelectInfo = Nothing
        Write(db, Rec("A", "z"), Rec("B", "x"))
        ' Index 1 is added after A and B exist and C comes later; reading by Val (x, y, z) gives B
        ' C A, so the index covers records from before and after it was added.
        Assert.True(db.TableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 20}}))
        Write(db, Rec("C", "y"))
        Assert.True(db.IndexFieldInfoGet("T", 1, info))
        Assert.Equal("Val", info.Single().strFiledName)
        Assert.Equal("B C A", Keys(db, 1, info))
        Assert.Equal("A", Keys(db, 1, Sel("Val", "z")))

        ' Writes with ExIndexRemake off leave the secondary index behind until it is remade.
        db.ExIndexRemake = False
        ' D's Val "w" sorts before every other value, yet it shows up in index 1 only after
        ' RemakeExIndex.
        Write(db, Rec("D", "w"))
        Assert.Equal("B C A", Keys(db, 1, info))
        Assert.True(db.RemakeExIndex("T", 0))
        Assert.Equal("D B C A", Keys(db, 1, info))

        Assert.True(db.TableDelIndex("T", 1))
        Assert.False(db.IndexFieldInfoGet("T", 1, info))
        ' Index 0 is the primary index, and deleting it is refused with ERR_INDEX_NOT_DELETE.
        Assert.False(db.TableDelIndex("T", 0))
        Assert.Equal(ERR_STATUS.ERR_INDEX_NOT_DELETE, db.ErrCode)
    End Sub

    <Fact>
    Public Sub WriteInsertsOrUpdatesByPrimaryKey()
        Dim db As BriraRen.BriraRen = NewDb()
        ' data starts as a Byte array, and the read on 189 gives back bytes that are decoded with
        ' code page 932; resetting data to "" before the next read gets a String.
        Dim data As Object = New Byte(0) {}
        Write(db, Rec("A", "one"))
        ' Records may also be written as Shift-JIS (code page 932) bytes instead of a String.
        Dim bytes As Object = Encoding.GetEncoding(932).GetBytes(Rec("B", "two"))
        Assert.True(db.DataWrite("T", bytes))
        ' With False as the third argument an existing key is not overwritten: a differing record
        ' gives ERR_WRITE_DATA_FOUND and an identical one ERR_WRITE_DATA_SAME, while True replaces
        ' it.
        Assert.False(db.DataWrite("T", Rec("A", "uno"), False))
        Assert.Equal(ERR_STATUS.ERR_WRITE_DATA_FOUND, db.ErrCode)
        Assert.False(db.DataWrite("T", Rec("A", "one"), False))
        Assert.Equal(ERR_STATUS.ERR_WRITE_DATA_SAME, db.ErrCode)
        ' "short" is under the 24 characters of T's record, so it is refused with ERR_WRITE_SIZE.
        Assert.False(db.DataWrite("T", "short"))
        Assert.Equal(ERR_STATUS.ERR_WRITE_SIZE, db.ErrCode)
        Assert.True(db.DataWrite("T", Rec("A", "uno"), True))

        Assert.True(db.DataSelect("T", 0, Sel("Key", "B"), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Assert.Equal(Rec("B", "two"), Encoding.GetEncoding(932).GetString(CType(data, Byte())))
        data = ""
        Assert.True(db.DataSelect("T", 0, Sel("Key", "A"), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Assert.Equal(Rec("A", "uno"), data)
    End Sub

    <Fact>
    Public Sub SelectReadsByComparisonCountsAndDeletes()
        Dim db As BriraRen.BriraRen = NewDb()
        Dim count As Long
        Dim data As Object = ""
        Write(db, Rec("D", "4"), Rec("B", "2"), Rec("A", "1"), Rec("C", "3"))
        ' An empty find string with COMP_EQU reads every record in key order; each comparison with
        ' "B" then picks the keys on one side of B, and the absent key "E" reads nothing.
        Assert.Equal("A B C D", Keys(db, 0, Sel("Key", "")))
        Assert.Equal("D C B A", Keys(db, 0, Sel("Key", ""), backward:=True))
        Assert.Equal("B C D", Keys(db, 0, Sel("Key", "B"), COMPPARE.COMP_GEQ))
        Assert.Equal("C D", Keys(db, 0, Sel("Key", "B"), COMPPARE.COMP_GRE))
        Assert.Equal("A B", Keys(db, 0, Sel("Key", "B"), COMPPARE.COMP_LEQ))
        Assert.Equal("A", Keys(db, 0, Sel("Key", "B"), COMPPARE.COMP_LES))
        Assert.Equal("A C D", Keys(db, 0, Sel("Key", "B"), COMPPARE.COMP_NEQ))
        Assert.Equal("", Keys(db, 0, Sel("Key", "E")))
        ' An out-of-range read mode is refused with ERR_PARA_READMODE.
        Assert.False(db.DataSelect("T", 0, Sel("Key", ""), data, COMPPARE.COMP_EQU, CType(9, READMODE)))
        Assert.Equal(ERR_STATUS.ERR_PARA_READMODE, db.ErrCode)

        Assert.True(db.DataSelectCount("T", 0, Sel("Key", "B"), COMPPARE.COMP_GEQ, count))
        Assert.Equal(3L, count)
        ' DataDelete removes the record just read, C; a second call without a new read returns
        ' False.
        Assert.True(db.DataSelect("T", 0, Sel("Key", "C"), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Assert.True(db.DataDelete("T"))
        Assert.False(db.DataDelete("T"))
        Assert.Equal("A B D", Keys(db, 0, Sel("Key", "")))

        ' Another writer between two reads is reported to the reader unless DataUpdateNotice is off.
        Dim writer As New BriraRen.BriraRen With {.BriraRenPath = db.BriraRenPath}
        ' The second instance shares the folder; its write of E between READ_FIRST and READ_NEXT
        ' makes the next read fail with ERR_DATA_UPDATE.
        Assert.True(db.DataSelect("T", 0, Sel("Key", ""), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Write(writer, Rec("E", "5"))
        Assert.False(db.DataSelect("T", 0, Sel("Key", ""), data, COMPPARE.COMP_EQU, READMODE.READ_NEXT))
        Assert.Equal(ERR_STATUS.ERR_DATA_UPDATE, db.ErrCode)
    End Sub

    <Fact>
    Public Sub SortAndGarbageCollectionKeepEveryRecord()
        Dim db As BriraRen.BriraRen = NewDb()
        Write(db, Rec("C", "3"), Rec("A", "1"), Rec("B", "2"))
        ' The assertion on 238 expects garbage collection to shrink T.adtd after this update of A.
        Assert.True(db.DataWrite("T", Rec("A", "a much longer value")))
        Assert.True(db.IndexSort("T", 0))
        Assert.True(db.DbIndexSort())
        Dim size As Long = New FileInfo(Path.Combine(db.BriraRenPath.TrimEnd("\"c), "T.adtd")).Length
        Assert.True(db.TableGarbageCollection("T"))
        Assert.True(db.GarbageCollection())
        Assert.True(New FileInfo(Path.Combine(db.BriraRenPath.TrimEnd("\"c), "T.adtd")).Length < size)
        Assert.Equal("A B C", Keys(db, 0, Sel("Key", "")))
        Dim data As Object = ""
        Assert.True(db.DataSelect("T", 0, Sel("Key", "A"), data, COMPPARE.COMP_EQU, READMODE.READ_FIRST))
        Assert.Equal(Rec("A", "a much longer value"), data)
    End Sub
End Class
