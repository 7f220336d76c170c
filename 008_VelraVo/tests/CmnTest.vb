Imports Xunit
Imports VelraVo

Public Class CmnTest
    <Fact>
    Public Sub ConversionsTreatNothingBlankAndDBNullAsEmpty()
        ' Nothing, an all-blank string and DBNull.Value each convert to 0 or to an empty string,
        ' while a non-numeric string still throws InvalidCastException.
        Assert.Equal(12.5D, Cmn.GfnCDec("12.5"))
        Assert.Equal(0D, Cmn.GfnCDec(Nothing))
        Assert.Equal(0D, Cmn.GfnCDec("  "))
        Assert.Equal(0D, Cmn.GfnCDec(DBNull.Value))
        Assert.Equal(42, Cmn.GfnCInt("42"))
        Assert.Equal(0, Cmn.GfnCInt(Nothing))
        Assert.Equal(0, Cmn.GfnCInt(DBNull.Value))
        Assert.Equal("7", Cmn.GfnCStr(7))
        Assert.Equal("", Cmn.GfnCStr(Nothing))
        Assert.Equal("", Cmn.GfnCStr(DBNull.Value))
        Assert.Throws(Of InvalidCastException)(Function() Cmn.GfnCInt("abc"))
    End Sub

    <Fact>
    Public Sub ByteWiseFunctionsCountShiftJisBytes()
        ' Lengths and positions count Shift_JIS bytes, where a and b take one byte and あ and い
        ' take two: "aあ" is 3 bytes, bytes 2 to 4 of "abあい" are "bあ", and its last 2 bytes are
        ' "い".
        Assert.Equal(3, Cmn.GfnLenB("aあ"))
        Assert.Equal("ab", Cmn.GfnLeftB("abあい", 2))
        Assert.Equal("abあ", Cmn.GfnLeftB("abあい", 4))
        Assert.Equal("あい", Cmn.GfnMidB("abあい", 3))
        Assert.Equal("bあ", Cmn.GfnMidB("abあい", 2, 3))
        Assert.Equal("い", Cmn.GfnRightB("abあい", 2))
        Assert.Equal("BC", Cmn.GfnMidB("ABC", 2))
    End Sub

    <Fact>
    Public Sub LogCallsGoThroughTheAssignedGalnoLio()
        ' Cmn.GsbError writes through whichever GalnoLio is assigned here; the log file sits in a
        ' log folder beside the GalnoLio assembly and is named after the process, and it is
        ' deleted first so that its last line comes from this call.
        Cmn.clsLog = New GalnoLio.GalnoLio()
        Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(GalnoLio.GalnoLio).Assembly.Location), "log",
                                             Process.GetCurrentProcess.ProcessName & "_Log.log")
        Cmn.clsLog.sbDelLogFile()
        Cmn.GsbError("boom")
        Assert.EndsWith("[ERROR]boom", IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("shift_jis")).Last())
    End Sub
End Class
