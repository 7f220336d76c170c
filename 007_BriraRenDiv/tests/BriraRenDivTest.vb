Imports System.IO
Imports BriraRen.BriraRen
Imports Xunit

''' <summary>
''' Each test builds a fresh database through NewDb and checks how BriraRenDiv spreads year-divided
''' rows over several real tables while still showing them as one table.
''' </summary>
Public Class BriraRenDivTest
    Private Shared Function NewDb() As BriraRenDiv.BriraRenDiv
        ' A new GUID in "N" format (32 hex digits, no hyphens) gives every call its own temp
        ' folder, so the tests never see each other's tables.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "brirarendiv" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim db As New BriraRenDiv.BriraRenDiv()
        db.BriraRenPath = folder
        Assert.True(db.DBCreate("test"))
        ' Rows are 16 bytes: Key at 1-4 (the primary key), Year at 5-8 and Val at 9-16, and the
        ' test rows below are laid out to match.
        Dim fields(2) As DataFieldInfo
        fields(0).strFiledName = "Key" : fields(0).lngSize = 4 : fields(0).enuPrimaryKey = PRIMARY_KEY.PRIMARY_KEY
        fields(1).strFiledName = "Year" : fields(1).lngSize = 4
        fields(2).strFiledName = "Val" : fields(2).lngSize = 8
        Assert.True(db.TableCreate("T", fields))
        Return db
    End Function

    Private Shared Function AllKeys() As SelectInfo()
        ' One selection on Key with an empty search string; with COMP_EQU, the first test counts
        ' and reads all four rows through it.
        Dim s(0) As SelectInfo
        s(0).strFiledName = "Key"
        s(0).strFindStr = ""
        Return s
    End Function

    <Fact>
    Public Sub YearDividedWritesAreReadCountedAndListedAsOneTable()
        Dim db As BriraRenDiv.BriraRenDiv = NewDb()
        Dim names() As String = Nothing
        Dim count As Long
        Dim data As Object = ""
        ' The keys are written out of order (D, A, C, B), and the fourth argument names Year as
        ' the field the writes are divided by.
        For Each r As Object In {"D   1987four    ", "A   2001one     ", "C   1980three   ", "B   1989two     "}
            Assert.True(db.DataWrite("T", r, True, "Year"), db.ErrMessage)
        Next
        Assert.True(db.TableNameGet(names))
        Assert.Equal({"T"}, names)
        ' A plain BriraRen on the same folder lists the real tables: the base T, with 1980, 1987
        ' and 1989 all landing in T+1980 and 2001 in T+2000.
        Dim raw As New BriraRen.BriraRen With {.BriraRenPath = db.BriraRenPath}
        Assert.True(raw.TableNameGet(names))
        ' The names are sorted ordinally, so the assertion does not depend on the order the
        ' listing returns.
        Assert.Equal({"T", "T+1980", "T+2000"}, names.OrderBy(Function(n) n, StringComparer.Ordinal))

        Assert.True(db.DataSelectCount("T", 0, AllKeys(), COMPPARE.COMP_EQU, count))
        Assert.Equal(4L, count)
        Dim keys As String = ""
        Dim mode As READMODE = READMODE.READ_FIRST
        ' READ_FIRST and then READ_NEXT return the rows in key order A to D across both year
        ' tables; the loop ends when DataSelect returns False, which leaves ERR_DATA_NOT_FOUND in
        ' ErrCode.
        Do While db.DataSelect("T", 0, AllKeys(), data, COMPPARE.COMP_EQU, mode)
            keys &= CStr(data).Substring(0, 1)
            mode = READMODE.READ_NEXT
        Loop
        Assert.Equal("ABCD", keys)
        Assert.Equal(ERR_STATUS.ERR_DATA_NOT_FOUND, db.ErrCode)
    End Sub

    <Fact>
    Public Sub DividedWriteAfterADeletedIndexSlot()
        Dim db As BriraRenDiv.BriraRenDiv = NewDb()
        Dim index(0) As FieldInfo
        index(0).strFiledName = "Val" : index(0).lngSize = 8
        Dim other(0) As DataFieldInfo
        other(0).strFiledName = "Key" : other(0).lngSize = 4 : other(0).enuPrimaryKey = PRIMARY_KEY.PRIMARY_KEY
        ' Table U, then an index on Val added to T and removed again, set up the deleted index
        ' slot that the divided write must get past.
        Assert.True(db.TableCreate("U", other))
        Assert.True(db.TableAddIndex("T", 1, index))
        Assert.True(db.TableDelIndex("T", 1))
        Assert.True(db.DataWrite("T", "A   1999one     ", True, "Year"), db.ErrMessage)
    End Sub
End Class
