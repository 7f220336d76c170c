Imports Xunit
Imports UmaJVData

Public Class CodeInfTest
    <Fact>
    Public Sub CodeGivesItsNameAndUnknownCodeComesBackUnchanged()
        ' The code tables are built before any lookup.
        GsbCreateDataTable_CodeInf()
        Assert.Equal("東京競馬場", GfnGetName_Keibajo("05"))
        ' A code that is not in the table is returned as given.
        Assert.Equal("ZZ", GfnGetName_Keibajo("ZZ"))
        ' A race condition code's name depends on the race date.
        Assert.Equal("500万円以下", GfnGetName_KyosoJoken("005", "20190531"))
        ' The same code gives a different name from 20190601 onward.
        Assert.Equal("1勝クラス", GfnGetName_KyosoJoken("005", "20190601"))
        ' The returned name keeps its trailing spaces.
        Assert.Equal("新馬   ", GfnGetName_KyosoJoken("701", "20190601"))
        Assert.Equal("100,000,000 && LESS", GfnGetEuropeName_KyosoJoken("100"))
        ' The English sex name reads the young (C/F) or the older (H/M) block by the horse's age.
        Assert.Equal("F", GfnGetEuropeName_Sex("2", (Now.Year - 2).ToString() + "0401"))
        ' The birth year two years before the current year reads the young block, while 2015 reads
        ' the older one.
        Assert.Equal("M", GfnGetEuropeName_Sex("2", "20150401"))
    End Sub

    <Fact>
    Public Sub CreateDataTableGivesCodeAndName()
        Dim table As DataTable = GfnCreateDataTable_JyoCD()
        Assert.Equal("CODE", table.Columns(0).ColumnName)
        Assert.Equal("NAME", table.Columns(1).ColumnName)
        ' Select filters with a DataTable expression, and Single requires exactly one match.
        Dim row As DataRow = table.Select("CODE = '05'").Single()
        Assert.Equal("東京競馬場", row("NAME"))
    End Sub

    <Fact>
    Public Sub MarginCodesAboveFourLengthsKeepTheirOwnNames()
        ' The margin code data must be created before these lookups.
        GsbCreateData_ChakusaCD()
        Assert.Equal("４1/2馬身", GfnGetName_Chakusa("412"))
        Assert.Equal("９3/4馬身", GfnGetName_Chakusa("934"))
        Assert.Equal("３1/4", GfnGetRyaku3Name_Chakusa("314"))
        Assert.Equal("５1/4", GfnGetEuropeName_Chakusa("514"))
    End Sub
End Class
