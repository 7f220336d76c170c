Imports System.IO
Imports BriraRen.BriraRen
Imports Xunit

''' <summary>
''' A fresh database in a temporary folder with table T: Key (4, primary key) and Val (20).
''' </summary>
Friend Module TestDb
    Friend Function NewDb(Optional ByVal table As String = "T") As BriraRen.BriraRen
        ' The GUID in "N" format gives every test its own folder, so tests running side by side
        ' never share files.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "briraren" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim db As New BriraRen.BriraRen()
        db.BriraRenPath = folder
        Assert.True(db.DBCreate("test"))
        ' T's records are 24 characters: Key 4 plus Val 20.
        If table <> "" Then Assert.True(db.TableCreate(table, {Field("Key", 4, PRIMARY_KEY.PRIMARY_KEY), Field("Val", 20, PRIMARY_KEY.NOT_KEY)}))
        Return db
    End Function

    Friend Function Field(ByVal name As String, ByVal size As Long, ByVal key As PRIMARY_KEY) As DataFieldInfo
        ' Members are set on a local without New, which works because DataFieldInfo is a
        ' structure.
        Dim f As DataFieldInfo
        f.strFiledName = name
        f.lngSize = size
        f.enuPrimaryKey = key
        Return f
    End Function

    Friend Function Rec(ByVal key As String, ByVal value As String) As String
        ' Rec("A", "one") gives "A   " followed by "one" and 17 spaces; PadRight never shortens,
        ' so a value over 20 characters makes a longer record.
        Return key.PadRight(4) & value.PadRight(20)
    End Function

    Friend Function Sel(ByVal name As String, ByVal find As String) As SelectInfo()
        ' s(0) declares a one-element array.
        Dim s(0) As SelectInfo
        s(0).strFiledName = name
        s(0).strFindStr = find
        Return s
    End Function

    Friend Sub Write(ByVal db As BriraRen.BriraRen, ByVal ParamArray records() As String)
        For Each r As Object In records
            ' Every record goes to table T, whichever table the database has, and a failure shows
            ' ErrMessage.
            Assert.True(db.DataWrite("T", r), db.ErrMessage)
        Next
    End Sub

    ''' <summary>Keys of every record read with FIRST then NEXT (or LAST then PREV).</summary>
    Friend Function Keys(ByVal db As BriraRen.BriraRen, ByVal index As UShort, ByVal sel() As SelectInfo,
                         Optional ByVal comp As COMPPARE = COMPPARE.COMP_EQU, Optional ByVal backward As Boolean = False) As String
        Dim result As String = ""
        Dim data As Object = ""
        Dim mode As READMODE = If(backward, READMODE.READ_LAST, READMODE.READ_FIRST)
        ' The loop stops when DataSelect returns False; data is reset to "" each time so the next
        ' read returns a String.
        Do While db.DataSelect("T", index, sel, data, comp, mode)
            result &= CStr(data).Substring(0, 4).Trim() & " "
            data = ""
            mode = If(backward, READMODE.READ_PREV, READMODE.READ_NEXT)
        Loop
        ' Only the end of the data may stop the loop, so a read that fails with any other error
        ' fails the test; the result is the keys joined by single spaces, empty if none.
        Assert.Equal(ERR_STATUS.ERR_DATA_NOT_FOUND, db.ErrCode)
        Return result.Trim()
    End Function
End Module
