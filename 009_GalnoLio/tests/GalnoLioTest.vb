Imports System.IO
Imports Xunit

Public Class GalnoLioTest
    <Fact>
    Public Sub EachLevelLandsInTheLogFileWithItsTag()
        Dim log As New GalnoLio.GalnoLio()
        Dim dir As String = Path.Combine(Path.GetDirectoryName(GetType(GalnoLio.GalnoLio).Assembly.Location), "log")
        Dim file As String = Path.Combine(dir, Process.GetCurrentProcess.ProcessName & "_Log.log")
        ' Deleting the file first leaves only this test's four lines in it.
        log.sbDelLogFile()
        log.GsbDebug("d1")
        log.GsbInfo("i2")
        log.GsbWarn("w3")
        log.GsbErr("e4" & vbCrLf)
        ' The count of four shows that the trailing CRLF on the last message adds no extra line.
        Dim lines() As String = IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("shift_jis"))
        Assert.Equal(4, lines.Length)
        Dim tags() As String = {"[DEBUG]d1", "[INFO]i2", "[WARN]w3", "[ERROR]e4"}
        For i As Integer = 0 To 3
            Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d ", lines(i))
            ' Each line starts with a 20-character timestamp, "yyyy/MM/dd HH:mm:ss" plus a space,
            ' so the level tag begins at index 20.
            Assert.Equal(tags(i), lines(i).Substring(20))
        Next
        log.sbDelLogFile()
        Assert.False(IO.File.Exists(file))
    End Sub
End Class
