''' <summary>
''' Field positions of JV_RC_RECORD in clsJV_RC_RECORD.MfnGetFields order; crlf is the last.
''' </summary>
Public Enum JvRcRecordF
    ''' <summary>
    ''' Values count from 0 in declaration order, so RecordSpec is 0 and crlf is 48.
    ''' </summary>
    RecordSpec
    DataKubun
    MakeDate
    RecInfoKubun
    Year
    MonthDay
    JyoCD
    Kaiji
    Nichiji
    RaceNum
    TokuNum
    Hondai
    GradeCD
    SyubetuCD
    Kyori
    TrackCD
    RecKubun
    RecTime
    TenkoCD
    SibaBabaCD
    DirtBabaCD
    ''' <summary>
    ''' Three blocks repeat the same nine fields with the suffixes 1 to 3, so KettoNum1, KettoNum2
    ''' and KettoNum3 are 21, 30 and 39.
    ''' </summary>
    KettoNum1
    Bamei1
    UmaKigoCD1
    SexCD1
    ChokyosiCode1
    ChokyosiName1
    Futan1
    KisyuCode1
    KisyuName1
    KettoNum2
    Bamei2
    UmaKigoCD2
    SexCD2
    ChokyosiCode2
    ChokyosiName2
    Futan2
    KisyuCode2
    KisyuName2
    KettoNum3
    Bamei3
    UmaKigoCD3
    SexCD3
    ChokyosiCode3
    ChokyosiName3
    Futan3
    KisyuCode3
    KisyuName3
    crlf
End Enum
