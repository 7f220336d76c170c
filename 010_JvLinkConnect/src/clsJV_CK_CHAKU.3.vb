Partial Public Class clsJV_CK_CHAKU

    ''' <summary>
    ''' 出走別着度数 (6870 bytes): the header, the race key and KettoNum as in the other race
    ''' tables, the rest of the line as one field, then CRLF.
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Return New BriraRen.BriraRen.DataFieldInfo() {
            clsTbCreate.GfnSetFieldInfo("RecordSpec", 2),
            clsTbCreate.GfnSetFieldInfo("DataKubun", 1),
            clsTbCreate.GfnSetFieldInfo("MakeDate", 8),
            clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("KettoNum", 10, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
            clsTbCreate.GfnSetFieldInfo("Data", 6831),
            clsTbCreate.GfnSetFieldInfo("crlf", 2)}
    End Function

End Class
