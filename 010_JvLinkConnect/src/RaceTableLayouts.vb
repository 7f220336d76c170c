''' <summary>
''' The layouts the files do not give (H1, H6, O5, O6, TK, CK) in their plainest working form: the
''' header and the race key as in the other race tables (CK adds KettoNum to the key), the rest of
''' the line as one field, then CRLF, summing to the record's width.
''' </summary>
Public Module RaceTableLayouts
    Public Function GfnRaceKeyFields(ByVal lngWidth As Long, ByVal ParamArray extraKeys() As BriraRen.BriraRen.DataFieldInfo) As BriraRen.BriraRen.DataFieldInfo()
        Dim lstFields As New List(Of BriraRen.BriraRen.DataFieldInfo) From {
            clsTbCreate.GfnSetFieldInfo("RecordSpec", 2),
            clsTbCreate.GfnSetFieldInfo("DataKubun", 1),
            clsTbCreate.GfnSetFieldInfo("MakeDate", 8),
            clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY)}
        lstFields.AddRange(extraKeys)
        lstFields.Add(clsTbCreate.GfnSetFieldInfo("Data", lngWidth - 2 - lstFields.Sum(Function(f) f.lngSize)))
        lstFields.Add(clsTbCreate.GfnSetFieldInfo("crlf", 2))
        Return lstFields.ToArray()
    End Function
End Module

Partial Public Class clsJV_H1_HYOSU_ZENKAKE
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(28955)      '票数1
    End Function
End Class

Partial Public Class clsJV_H6_HYOSU_SANRENTAN
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(102900)     '票数6(3連単)
    End Function
End Class

Partial Public Class clsJV_O5_ODDS_SANREN
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(12293)      'オッズ5(3連複)
    End Function
End Class

Partial Public Class clsJV_O6_ODDS_SANRENTAN
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(83285)      'オッズ6(3連単)
    End Function
End Class

Partial Public Class clsJV_TK_TOKUUMA
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(21657)      '特別登録馬
    End Function
End Class

Partial Public Class clsJV_CK_CHAKU
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return GfnRaceKeyFields(6870, clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY))    '出走別着度数
    End Function
End Class
