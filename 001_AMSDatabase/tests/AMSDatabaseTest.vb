Imports System.IO
Imports BriraRen.BriraRen
Imports Xunit

Public Class AMSDatabaseTest
    <Fact>
    Public Sub WrappersReturnCodesAndLogFailures()
        ' A new GUID-named folder under the temp path holds no database yet, so the first check
        ' reports ERR_DIR_PATH.
        Dim ams As New AMSDatabase.AMSDatabase With {.FolderPath = Path.Combine(Path.GetTempPath(), "ams" & Guid.NewGuid().ToString("N"))}
        Dim code As Integer
        Dim text As String = ""
        Dim bytes() As Byte = Nothing
        ' The log sits in a "log" folder beside the GalnoLio assembly and is named after the
        ' running process. Deleting it first means the later existence check sees only this test's
        ' entries.
        Dim log As String = Path.Combine(Path.GetDirectoryName(GetType(GalnoLio.GalnoLio).Assembly.Location), "log", Process.GetCurrentProcess.ProcessName & "_Log.log")
        Call New GalnoLio.GalnoLio().sbDelLogFile()

        Assert.False(ams.GfnCheckDBInfo("app", code))
        Assert.Equal(CInt(ERR_STATUS.ERR_DIR_PATH), code)
        Assert.True(ams.GfnDBCreate("app"))
        Assert.True(ams.GfnCheckDBInfo("app", code))
        Assert.Equal(0, code)
        ' A name that was not created still returns True, but with code -1 instead of 0.
        Assert.True(ams.GfnCheckDBInfo("other", code))
        Assert.Equal(-1, code)

        ' Field sizes 4 and 6 give a 10-byte record, so each written string must be exactly 10
        ' characters long.
        Dim fields() As DataFieldInfo = {AMSDatabase.AMSDatabase.GfnSetFieldInfo("Key", 4, PRIMARY_KEY.PRIMARY_KEY), AMSDatabase.AMSDatabase.GfnSetFieldInfo("Val", 6, PRIMARY_KEY.NOT_KEY)}
        Assert.True(ams.GfnTableCreate("T", fields))
        ' Creating the same table again is expected to succeed.
        Assert.True(ams.GfnTableCreate("T", fields))
        Assert.Equal(0, ams.GfnDataWrite("T", "B   second"))
        Assert.Equal(0, ams.GfnDataWrite("T", "A   first "))
        Assert.Equal(0, ams.GfnTableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 6}}))
        ' Adding the same index again is also expected to succeed.
        Assert.Equal(0, ams.GfnTableAddIndex("T", 1, {New FieldInfo With {.strFiledName = "Val", .lngSize = 6}}))

        Dim valueSel(0) As SelectInfo
        valueSel(0).strFiledName = "Val" : valueSel(0).strFindStr = "second"
        Assert.Equal(0, ams.GfnDataSelect("T", 1, valueSel, COMPPARE.COMP_EQU, READMODE.READ_FIRST, text))
        Assert.Equal("B   second", text)
        ' Under COMP_LES the value "first " sorts below "second", so READ_FIRST returns record A.
        ' Passing a Byte array returns the raw record, decoded here with code page 932.
        Assert.Equal(0, ams.GfnDataSelect("T", 1, valueSel, COMPPARE.COMP_LES, READMODE.READ_FIRST, bytes))
        Assert.Equal("A   first ", System.Text.Encoding.GetEncoding(932).GetString(bytes))
        valueSel(0).strFindStr = "third"
        Assert.Equal(CInt(ERR_STATUS.ERR_DATA_NOT_FOUND), ams.GfnDataSelect("T", 1, valueSel, COMPPARE.COMP_EQU, READMODE.READ_FIRST, text))
        ' Successful calls and a not-found result leave no log file.
        Assert.False(File.Exists(log))

        ' "C   too long" is 12 characters against the 10-byte record, so the write fails and the
        ' error is logged.
        Assert.Equal(CInt(ERR_STATUS.ERR_WRITE_SIZE), ams.GfnDataWrite("T", "C   too long"))
        Assert.Contains("AmsDBエラー情報：書き込みデータサイズが異常です。", File.ReadAllText(log, System.Text.Encoding.GetEncoding(932)))
    End Sub
End Class
