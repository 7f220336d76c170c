Imports BriraRen.BriraRen
Imports JvLinkConnect
Imports Xunit

''' <summary>
''' The 4.x update: every table is moved aside and made anew, then its rows come back.
''' </summary>
Public Class Transfer4X0Test
    ''' <summary>
    ''' An old-layout UM table (1577-byte rows) comes back in the current 1609-byte layout with the
    ''' shared fields in place and the added width blank; a year-divided RA table's row comes back
    ''' as it was; no JV4X0_ table is left.
    ''' </summary>
    <Fact>
    Public Sub OldLayoutRowsComeBackInTheCurrentLayout()
        StructTestDb.Open()
        Dim db As BriraRenDiv.BriraRenDiv = clsDbCreate.gBriraRen
        Dim um As String = clsJV_UM_UMA.gstrTNM_JvUmUma
        Assert.True(db.TableDelete(um))
        Assert.True(db.TableCreate(um, {Field("RecordSpec", 2), Field("DataKubun", 1), Field("MakeDate", 8),
                                        Field("KettoNum", 10, PRIMARY_KEY.PRIMARY_KEY), Field("Rest", 1554), Field("crlf", 2)}))
        Dim oldUm As Object = Line(1577, 1, "UM1", 4, "20070101", 12, "2004100001", 47, "OLDHORSE", 1570, "END")
        Assert.True(db.DataWrite(um, oldUm, False))
        Dim ra As Object = Line(1272, 1, "RA7", 4, "20070101", 12, "2007010106010101", 698, "1600")
        Assert.True(db.DataWrite(clsJV_RA_RACE.gstrTNM_JvRaRace, ra, False, "Year"))

        Assert.True(clsTbCreate.GfnJraVanTableUpdate_4X0())
        Assert.True(clsTbCreate.GfnJraVanTableTransferCheck_4X0())
        Assert.True(clsTbCreate.GfnJraVanTableTransfer_4X0())

        Dim umRows As List(Of String) = Rows(um, "KettoNum")
        Assert.Equal({CStr(oldUm).Substring(0, 1575) & Space(32) & vbCrLf}, umRows)
        Dim uma As New JVLink_Stluct.JV_UM_UMA
        uma.SetData(umRows(0))
        Assert.Equal("OLDHORSE", uma.Bamei.Trim())
        Assert.Equal({CStr(ra)}, Rows(clsJV_RA_RACE.gstrTNM_JvRaRace, "Year", "MonthDay", "JyoCD", "Kaiji", "Nichiji", "RaceNum"))
        Assert.False(clsTbCreate.GfnJraVanTableTransferCheck_4X0())
    End Sub
End Class
