Imports JvLinkConnect
Imports Xunit

''' <summary>
''' Record lines parsed into fields by the download's own callers.
''' </summary>
Public Class RecordStructTest
    ''' <summary>
    ''' A downloaded SE record gives its silks code (bytes 169-228), a CS record its course key
    ''' (KaishuDate, JyoCD, Kyori, TrackCD), as the image tables' keys.
    ''' </summary>
    <Fact>
    Public Sub DownloadedRecordsGiveTheImageKeys()
        StructTestDb.Open()
        Dim se As String = Line(555, 1, "SE7", 31, "2004100001", 41, "UMA", 169, "FUKU-A")
        Assert.True(frmDllCommon.gfnWriteImageTableInfo("SE", se))
        Assert.Equal({"FUKU-A"}, Rows(clsFUKU_IMG.gstrTNM_FukuImg, "Fukusyoku").ConvertAll(Function(r) r.Trim()))

        Dim cs As String = Line(6829, 1, "CS7", 12, "05", 14, "1600", 18, "10", 20, "20201231")
        Assert.True(frmDllCommon.gfnWriteImageTableInfo("CS", cs))
        Assert.Equal({"2020123105160010"}, Rows(clsCOURSE_IMG.gstrTNM_CourseImg, "Course").ConvertAll(Function(r) r.Trim()))
    End Sub

    ''' <summary>The silks image starts after the 60-byte code.</summary>
    <Fact>
    Public Sub SilksImageStartsAfterTheCode()
        Dim img As New clsFUKU_IMG.gstcField
        img.SetData("F".PadRight(60) & "ABC")
        Assert.Equal("F", img.Fukusyoku.Trim())
        Assert.Equal(New Byte() {65, 66, 67}, img.ImageData)
    End Sub
End Class
