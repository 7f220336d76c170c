Imports System.Collections.Specialized

''' <summary>
''' Holds code tables that are built on demand. A GsbCreateData_ sub, or GsbCreateDataTable_CodeInf
''' for all tables, must run before the matching GfnGet functions. Until then those functions return
''' the code they were given.
''' </summary>
Public Module JVData_CodeInf

    ''' <summary>
    ''' Each field stays Nothing until its builder runs. Once built, nothing in this module rebuilds
    ''' or clears it.
    ''' </summary>
    Private nvcJyoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_Days with six names per key, under the single-digit keys "0" to "8".
    ''' GfnGetName_Days through GfnGetEuropeRyaku3Name_Days read indexes 0 to 5, so a two-digit key
    ''' such as "01" is never found.
    ''' </summary>
    Private nvcDays As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_GradeCD with two names per key. The keys are the single space plus
    ''' the letters A to H and L, and GfnGetName_Grade and GfnGetRyakuName_Grade read indexes 0 and
    ''' 1.
    ''' </summary>
    Private nvcGradeCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData__SyubetuCD with five names for each two-digit race-type code. The
    ''' five KyosoShubetsu getters read indexes 0 to 4 in block order.
    ''' </summary>
    Private nvcSyubetuCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData__SyubetuCDKazoe with the same keys and the same five-block layout as
    ''' nvcSyubetuCD. Only the KyosoShubetsuKazoe getters read it, so the two tables never mix.
    ''' </summary>
    Private nvcSyubetuCDKazoe As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_KigoCD with two names for each three-character code.
    ''' GfnGetName_KyosoKigo reads index 0 and may replace it by year, and
    ''' GfnGetEuropeName_KyosoKigo reads index 1.
    ''' </summary>
    Private nvcKigoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_JyokenCD with only six codes. Both KyosoJoken getters use it first
    ''' and then build a name in their Catch block when the code is not stored.
    ''' </summary>
    Private nvcJyokenCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_JyuryoCD with keys "0" to "4" and two names each: Japanese at index
    ''' 0 and English at index 1.
    ''' </summary>
    Private nvcJyuryoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_TrackCD with four names per code. The keys are 00, 10 to 29 and 51
    ''' to 59, so codes such as 30 or 50 come back raw.
    ''' </summary>
    Private nvcTrackCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_BabaCD with keys "0" to "4" and three names each. The English text
    ''' depends on which of the two English getters the caller picks.
    ''' </summary>
    Private nvcBabaCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_TenkoCD with keys "0" to "6" and two names each.
    ''' </summary>
    Private nvcTenkoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_IJyoCD with keys "0" to "7" and four names each, read by the four
    ''' IJyo getters.
    ''' </summary>
    Private nvcIJyoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_ChakusaCD with three names for each three-character, space-padded
    ''' margin key.
    ''' </summary>
    Private nvcChakusaCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_HinsyuCD with keys "0" to "8" and two names each: full name at index
    ''' 0 and short name at index 1.
    ''' </summary>
    Private nvcHinsyuCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_SexCD with keys "0" to "3" and four names each. GfnGetEuropeName_Sex
    ''' chooses index 1 or 2 at run time from the birth date.
    ''' </summary>
    Private nvcSexCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_KeiroCD with keys "00" to "11" and three names each. The English
    ''' blocks hold empty text for some colours.
    ''' </summary>
    Private nvcKeiroCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_UmaKigoCD with two names per two-digit horse mark code. The key
    ''' range has gaps.
    ''' </summary>
    Private nvcUmaKigoCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_TozaiCD with keys "0" to "4" and four names each, read at indexes 0
    ''' to 3.
    ''' </summary>
    Private nvcTozaiCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_SikakuCD with keys "0" to "3" and a single name each, read only by
    ''' GfnGetName_Sikaku.
    ''' </summary>
    Private nvcSikakuCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_MinaraiCD with keys "0" to "4" and "9". Index 0 holds the mark and
    ''' index 1 holds the reduction text.
    ''' </summary>
    Private nvcMinaraiCD As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_KyakushitsuKbn with keys "0" to "4" and two names each.
    ''' </summary>
    Private nvcKyakushitsuKbn As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_OddsDataKbn with keys "0" to "5" and "9" and one name each. Key "0"
    ''' carries a real name rather than empty text.
    ''' </summary>
    Private nvcOddsDataKbn As NameValueCollection
    ''' <summary>
    ''' Filled by GsbCreateData_OddsHatsubaiFlg with the four keys 0, 1, 3 and 7 and one name each.
    ''' </summary>
    Private nvcOddsHatsubaiFlg As NameValueCollection

    ''' <summary>
    ''' Builds the racecourse and country table once; later calls do nothing because the field is no
    ''' longer Nothing. Each of the seven blocks below adds every code again, and
    ''' NameValueCollection.Add with an existing key appends to that key instead of replacing it.
    ''' GetValues(code) therefore returns seven names in block order: 0 full name, 1 one-character,
    ''' 2 two-character, 3 three-character, 4 English, 5 English abbreviation, 6 name without 場.
    ''' These are the indexes the Keibajo getters read.
    ''' </summary>
    Public Sub GsbCreateData_JyoCD()
        '競馬場コード
        If nvcJyoCD Is Nothing Then
            ' Every code must be added exactly once in every block. If a code is left out of a
            ' block or added twice, its later names shift onto the wrong index for the getters.
            nvcJyoCD = New NameValueCollection
            '競馬場名
            nvcJyoCD.Add("00", "")
            ' Worked trace for "01" once all seven blocks are added: GetValues("01") returns
            ' 札幌競馬場, 札, 札幌, 札幌, SAPPORO, an empty string and 札幌, in that order. Within a block,
            ' the order of the codes does not matter, because each key keeps only its own list of
            ' values.
            nvcJyoCD.Add("01", "札幌競馬場")
            nvcJyoCD.Add("02", "函館競馬場")
            nvcJyoCD.Add("03", "福島競馬場")
            nvcJyoCD.Add("04", "新潟競馬場")
            nvcJyoCD.Add("05", "東京競馬場")
            nvcJyoCD.Add("06", "中山競馬場")
            nvcJyoCD.Add("07", "中京競馬場")
            nvcJyoCD.Add("08", "京都競馬場")
            nvcJyoCD.Add("09", "阪神競馬場")
            nvcJyoCD.Add("10", "小倉競馬場")
            ' The codes jump from 10 to 30, so codes 11 to 29 are not stored, and every Keibajo
            ' getter returns them unchanged.
            nvcJyoCD.Add("30", "門別競馬場")
            nvcJyoCD.Add("31", "北見競馬場")
            nvcJyoCD.Add("32", "岩見沢競馬場")
            nvcJyoCD.Add("33", "帯広競馬場")
            nvcJyoCD.Add("34", "旭川競馬場")
            nvcJyoCD.Add("35", "盛岡競馬場")
            nvcJyoCD.Add("36", "水沢競馬場")
            nvcJyoCD.Add("37", "上山競馬場")
            nvcJyoCD.Add("38", "三条競馬場")
            nvcJyoCD.Add("39", "足利競馬場")
            nvcJyoCD.Add("40", "宇都宮競馬場")
            nvcJyoCD.Add("41", "高崎競馬場")
            nvcJyoCD.Add("42", "浦和競馬場")
            nvcJyoCD.Add("43", "船橋競馬場")
            nvcJyoCD.Add("44", "大井競馬場")
            nvcJyoCD.Add("45", "川崎競馬場")
            nvcJyoCD.Add("46", "金沢競馬場")
            nvcJyoCD.Add("47", "笠松競馬場")
            nvcJyoCD.Add("48", "名古屋競馬場")
            nvcJyoCD.Add("49", "紀三井寺競馬場")
            nvcJyoCD.Add("50", "園田競馬場")
            nvcJyoCD.Add("51", "姫路競馬場")
            nvcJyoCD.Add("52", "益田競馬場")
            nvcJyoCD.Add("53", "福山競馬場")
            nvcJyoCD.Add("54", "高知競馬場")
            nvcJyoCD.Add("55", "佐賀競馬場")
            nvcJyoCD.Add("56", "荒尾競馬場")
            nvcJyoCD.Add("57", "中津競馬場")
            ' Codes 58 to 61 are separate keys from 01, 02, 04 and 07, but the short blocks give
            ' them the same text. For example, "01" and "58" both give 札 and 札幌 at indexes 1 and
            ' 2, so only indexes 0, 4 and 6 tell them apart.
            nvcJyoCD.Add("58", "札幌競馬場（地方競馬）")
            nvcJyoCD.Add("59", "函館競馬場（地方競馬）")
            nvcJyoCD.Add("60", "新潟競馬場（地方競馬）")
            nvcJyoCD.Add("61", "中京競馬場（地方競馬）")
            ' Country codes start with a letter. Because keys compare case-insensitively, a lookup
            ' with "a2" resolves to the same names as "A2".
            nvcJyoCD.Add("A0", "その他の外国")
            nvcJyoCD.Add("A2", "日本")
            nvcJyoCD.Add("A4", "アメリカ")
            nvcJyoCD.Add("A6", "イギリス")
            nvcJyoCD.Add("A8", "フランス")
            nvcJyoCD.Add("B0", "インド")
            nvcJyoCD.Add("B2", "アイルランド")
            nvcJyoCD.Add("B4", "ニュージーランド")
            nvcJyoCD.Add("B6", "オーストラリア")
            nvcJyoCD.Add("B8", "カナダ")
            nvcJyoCD.Add("C0", "イタリア")
            nvcJyoCD.Add("C2", "ドイツ")
            ' C4 is stored with empty text in every block, and so are F4, F6, G4, G6 and G8. Their
            ' getters return an empty string, not the raw code, which differs from how an unstored
            ' code behaves.
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "オマーン")
            nvcJyoCD.Add("C6", "イラク")
            nvcJyoCD.Add("C7", "アラブ首長国連邦")
            nvcJyoCD.Add("C8", "シリア")
            nvcJyoCD.Add("D0", "スウェーデン")
            nvcJyoCD.Add("D2", "ハンガリー")
            nvcJyoCD.Add("D4", "ポルトガル")
            nvcJyoCD.Add("D6", "ロシア")
            nvcJyoCD.Add("D8", "ウルグアイ")
            nvcJyoCD.Add("E0", "ペルー")
            nvcJyoCD.Add("E2", "アルゼンチン")
            nvcJyoCD.Add("E4", "ブラジル")
            nvcJyoCD.Add("E6", "ベルギー")
            nvcJyoCD.Add("E8", "トルコ")
            nvcJyoCD.Add("F0", "韓国")
            ' F1 and C5 to C7 fill odd slots where the other country codes step by two. A new code
            ' can go anywhere inside a block, as long as it is added exactly once in each of the
            ' seven blocks.
            nvcJyoCD.Add("F1", "中国")
            nvcJyoCD.Add("F2", "チリ")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "パナマ")
            nvcJyoCD.Add("G0", "香港")
            nvcJyoCD.Add("G2", "スペイン")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "西ドイツ")
            nvcJyoCD.Add("H2", "南アフリカ")
            nvcJyoCD.Add("H4", "スイス")
            nvcJyoCD.Add("H6", "モナコ")
            nvcJyoCD.Add("H8", "フィリピン")
            nvcJyoCD.Add("I0", "プエルトリコ")
            nvcJyoCD.Add("I2", "コロンビア")
            nvcJyoCD.Add("I4", "チェコスロバキア")
            nvcJyoCD.Add("I6", "チェコ")
            nvcJyoCD.Add("I8", "スロバキア")
            nvcJyoCD.Add("J0", "エクアドル")
            nvcJyoCD.Add("J2", "ギリシャ")
            nvcJyoCD.Add("J4", "マレーシア")
            nvcJyoCD.Add("J6", "メキシコ")
            nvcJyoCD.Add("J8", "モロッコ")
            nvcJyoCD.Add("K0", "パキスタン")
            nvcJyoCD.Add("K2", "ポーランド")
            nvcJyoCD.Add("K4", "パラグアイ")
            nvcJyoCD.Add("K6", "サウジアラビア")
            nvcJyoCD.Add("K8", "キプロス")
            nvcJyoCD.Add("L0", "タイ")
            nvcJyoCD.Add("L2", "ウクライナ")
            nvcJyoCD.Add("L4", "ベネズエラ")
            nvcJyoCD.Add("L6", "ユーゴスラビア")
            nvcJyoCD.Add("L8", "デンマーク")
            nvcJyoCD.Add("M0", "シンガポール")
            nvcJyoCD.Add("M2", "マカオ")
            nvcJyoCD.Add("M4", "オーストリア")
            nvcJyoCD.Add("M6", "ヨルダン")
            nvcJyoCD.Add("M8", "カタール")
            nvcJyoCD.Add("N0", "東ドイツ")
            nvcJyoCD.Add("N2", "バーレーン")
            nvcJyoCD.Add("N4", "カザフスタン")
            ' N6 closes the first block. AllKeys keeps the order in which keys first appeared, so
            ' GfnCreateDataTable_JyoCD lists its rows in the order of this block.
            nvcJyoCD.Add("N6", "モーリシャス")

            '略称１文字
            nvcJyoCD.Add("00", "")
            ' Index 1 holds the one-character form, and it is not unique. "06", "57" and "F1" all
            ' give 中, and "40" and "D8" both give 宇, so this text cannot be mapped back to a
            ' single code.
            nvcJyoCD.Add("01", "札")
            nvcJyoCD.Add("02", "函")
            nvcJyoCD.Add("03", "福")
            nvcJyoCD.Add("04", "新")
            nvcJyoCD.Add("05", "東")
            nvcJyoCD.Add("06", "中")
            nvcJyoCD.Add("07", "名")
            nvcJyoCD.Add("08", "京")
            nvcJyoCD.Add("09", "阪")
            nvcJyoCD.Add("10", "小")
            nvcJyoCD.Add("30", "門")
            nvcJyoCD.Add("31", "北")
            nvcJyoCD.Add("32", "岩")
            nvcJyoCD.Add("33", "帯")
            nvcJyoCD.Add("34", "旭")
            nvcJyoCD.Add("35", "盛")
            nvcJyoCD.Add("36", "水")
            nvcJyoCD.Add("37", "上")
            nvcJyoCD.Add("38", "三")
            nvcJyoCD.Add("39", "足")
            nvcJyoCD.Add("40", "宇")
            nvcJyoCD.Add("41", "高")
            nvcJyoCD.Add("42", "浦")
            nvcJyoCD.Add("43", "船")
            nvcJyoCD.Add("44", "大")
            nvcJyoCD.Add("45", "川")
            nvcJyoCD.Add("46", "金")
            nvcJyoCD.Add("47", "笠")
            ' GfnGetRyaku1Name_Keibajo("48") returns 古, while "07" and "61" both return 名.
            nvcJyoCD.Add("48", "古")
            nvcJyoCD.Add("49", "紀")
            nvcJyoCD.Add("50", "園")
            nvcJyoCD.Add("51", "姫")
            nvcJyoCD.Add("52", "益")
            nvcJyoCD.Add("53", "福")
            nvcJyoCD.Add("54", "高")
            nvcJyoCD.Add("55", "佐")
            nvcJyoCD.Add("56", "荒")
            nvcJyoCD.Add("57", "中")
            nvcJyoCD.Add("58", "札")
            nvcJyoCD.Add("59", "函")
            nvcJyoCD.Add("60", "新")
            nvcJyoCD.Add("61", "名")
            nvcJyoCD.Add("A0", "外")
            nvcJyoCD.Add("A2", "日")
            nvcJyoCD.Add("A4", "米")
            nvcJyoCD.Add("A6", "英")
            nvcJyoCD.Add("A8", "仏")
            nvcJyoCD.Add("B0", "印")
            nvcJyoCD.Add("B2", "愛")
            nvcJyoCD.Add("B4", "新")
            nvcJyoCD.Add("B6", "豪")
            nvcJyoCD.Add("B8", "加")
            nvcJyoCD.Add("C0", "伊")
            nvcJyoCD.Add("C2", "独")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "オ")
            nvcJyoCD.Add("C6", "イ")
            nvcJyoCD.Add("C7", "首 (ア)")
            nvcJyoCD.Add("C8", "叙")
            nvcJyoCD.Add("D0", "瑞")
            nvcJyoCD.Add("D2", "洪")
            nvcJyoCD.Add("D4", "葡")
            nvcJyoCD.Add("D6", "露")
            nvcJyoCD.Add("D8", "宇")
            nvcJyoCD.Add("E0", "秘")
            nvcJyoCD.Add("E2", "亜")
            nvcJyoCD.Add("E4", "伯")
            nvcJyoCD.Add("E6", "白")
            nvcJyoCD.Add("E8", "土")
            nvcJyoCD.Add("F0", "韓")
            nvcJyoCD.Add("F1", "中")
            nvcJyoCD.Add("F2", "智")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "巴")
            nvcJyoCD.Add("G0", "香")
            nvcJyoCD.Add("G2", "西")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "独")
            nvcJyoCD.Add("H2", "南　(阿)")
            nvcJyoCD.Add("H4", "ス")
            nvcJyoCD.Add("H6", "モ")
            nvcJyoCD.Add("H8", "比")
            nvcJyoCD.Add("I0", "プ")
            nvcJyoCD.Add("I2", "コ")
            nvcJyoCD.Add("I4", "チ")
            nvcJyoCD.Add("I6", "チ")
            nvcJyoCD.Add("I8", "ス")
            nvcJyoCD.Add("J0", "エ")
            nvcJyoCD.Add("J2", "ギ")
            nvcJyoCD.Add("J4", "馬")
            nvcJyoCD.Add("J6", "墨")
            nvcJyoCD.Add("J8", "摩")
            nvcJyoCD.Add("K0", "基")
            nvcJyoCD.Add("K2", "波")
            nvcJyoCD.Add("K4", "拉")
            nvcJyoCD.Add("K6", "サ")
            nvcJyoCD.Add("K8", "キ")
            nvcJyoCD.Add("L0", "泰")
            nvcJyoCD.Add("L2", "烏")
            nvcJyoCD.Add("L4", "ベ")
            nvcJyoCD.Add("L6", "ユ")
            nvcJyoCD.Add("L8", "丁")
            nvcJyoCD.Add("M0", "嘉")
            nvcJyoCD.Add("M2", "澳")
            nvcJyoCD.Add("M4", "墺")
            nvcJyoCD.Add("M6", "約")
            nvcJyoCD.Add("M8", "華")
            nvcJyoCD.Add("N0", "独")
            nvcJyoCD.Add("N2", "巴")
            nvcJyoCD.Add("N4", "カ")
            nvcJyoCD.Add("N6", "毛")

            '略称２文字
            nvcJyoCD.Add("00", "")
            ' Index 2 holds the two-character form. For example, "32" gives 岩見 here, while index 3
            ' gives 岩見沢 for the same code.
            nvcJyoCD.Add("01", "札幌")
            nvcJyoCD.Add("02", "函館")
            nvcJyoCD.Add("03", "福島")
            nvcJyoCD.Add("04", "新潟")
            nvcJyoCD.Add("05", "東京")
            nvcJyoCD.Add("06", "中山")
            nvcJyoCD.Add("07", "中京")
            nvcJyoCD.Add("08", "京都")
            nvcJyoCD.Add("09", "阪神")
            nvcJyoCD.Add("10", "小倉")
            nvcJyoCD.Add("30", "門別")
            nvcJyoCD.Add("31", "北見")
            nvcJyoCD.Add("32", "岩見")
            nvcJyoCD.Add("33", "帯広")
            nvcJyoCD.Add("34", "旭川")
            nvcJyoCD.Add("35", "盛岡")
            nvcJyoCD.Add("36", "水沢")
            nvcJyoCD.Add("37", "上山")
            nvcJyoCD.Add("38", "三条")
            nvcJyoCD.Add("39", "足利")
            nvcJyoCD.Add("40", "宇都")
            nvcJyoCD.Add("41", "高崎")
            nvcJyoCD.Add("42", "浦和")
            nvcJyoCD.Add("43", "船橋")
            nvcJyoCD.Add("44", "大井")
            nvcJyoCD.Add("45", "川崎")
            nvcJyoCD.Add("46", "金沢")
            nvcJyoCD.Add("47", "笠松")
            nvcJyoCD.Add("48", "名古")
            nvcJyoCD.Add("49", "紀三")
            nvcJyoCD.Add("50", "園田")
            nvcJyoCD.Add("51", "姫路")
            nvcJyoCD.Add("52", "益田")
            nvcJyoCD.Add("53", "福山")
            nvcJyoCD.Add("54", "高知")
            nvcJyoCD.Add("55", "佐賀")
            nvcJyoCD.Add("56", "荒尾")
            nvcJyoCD.Add("57", "中津")
            nvcJyoCD.Add("58", "札幌")
            nvcJyoCD.Add("59", "函館")
            nvcJyoCD.Add("60", "新潟")
            nvcJyoCD.Add("61", "中京")
            nvcJyoCD.Add("A0", "他外")
            nvcJyoCD.Add("A2", "日本")
            nvcJyoCD.Add("A4", "アメ")
            nvcJyoCD.Add("A6", "イギ")
            nvcJyoCD.Add("A8", "フラ")
            nvcJyoCD.Add("B0", "イン")
            nvcJyoCD.Add("B2", "アイ")
            nvcJyoCD.Add("B4", "ニュ")
            nvcJyoCD.Add("B6", "オー")
            nvcJyoCD.Add("B8", "カナ")
            nvcJyoCD.Add("C0", "イタ")
            nvcJyoCD.Add("C2", "ドイ")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "オマ")
            nvcJyoCD.Add("C6", "イラ")
            nvcJyoCD.Add("C7", "ア首")
            nvcJyoCD.Add("C8", "シリ")
            nvcJyoCD.Add("D0", "スウ")
            nvcJyoCD.Add("D2", "ハン")
            nvcJyoCD.Add("D4", "ポル")
            nvcJyoCD.Add("D6", "ロシ")
            nvcJyoCD.Add("D8", "ウル")
            nvcJyoCD.Add("E0", "ペル")
            nvcJyoCD.Add("E2", "アル")
            nvcJyoCD.Add("E4", "ブラ")
            nvcJyoCD.Add("E6", "ベル")
            nvcJyoCD.Add("E8", "トル")
            nvcJyoCD.Add("F0", "韓国")
            nvcJyoCD.Add("F1", "中国")
            nvcJyoCD.Add("F2", "チリ")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "パナ")
            nvcJyoCD.Add("G0", "香港")
            nvcJyoCD.Add("G2", "スペ")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "西独")
            nvcJyoCD.Add("H2", "南ア")
            nvcJyoCD.Add("H4", "スイ")
            nvcJyoCD.Add("H6", "モナ")
            nvcJyoCD.Add("H8", "フィ")
            nvcJyoCD.Add("I0", "プエ")
            nvcJyoCD.Add("I2", "コロ")
            nvcJyoCD.Add("I4", "チェ")
            nvcJyoCD.Add("I6", "チェ")
            nvcJyoCD.Add("I8", "スロ")
            nvcJyoCD.Add("J0", "エク")
            nvcJyoCD.Add("J2", "ギリ")
            nvcJyoCD.Add("J4", "マレ")
            nvcJyoCD.Add("J6", "メキ")
            nvcJyoCD.Add("J8", "モロ")
            nvcJyoCD.Add("K0", "パキ")
            nvcJyoCD.Add("K2", "ポー")
            nvcJyoCD.Add("K4", "パラ")
            nvcJyoCD.Add("K6", "サウ")
            nvcJyoCD.Add("K8", "キプ")
            nvcJyoCD.Add("L0", "タイ")
            nvcJyoCD.Add("L2", "ウク")
            nvcJyoCD.Add("L4", "ベネ")
            nvcJyoCD.Add("L6", "ユー")
            nvcJyoCD.Add("L8", "デン")
            nvcJyoCD.Add("M0", "シン")
            nvcJyoCD.Add("M2", "澳門")
            ' M4, M6 and M8 are only one character long in this two-character block, so index 2
            ' does not guarantee a fixed width.
            nvcJyoCD.Add("M4", "墺")
            nvcJyoCD.Add("M6", "約")
            nvcJyoCD.Add("M8", "華")
            nvcJyoCD.Add("N0", "東独")
            nvcJyoCD.Add("N2", "巴林")
            nvcJyoCD.Add("N4", "カザ")
            nvcJyoCD.Add("N6", "毛里")

            '略称３文字
            nvcJyoCD.Add("00", "")
            ' Index 3 holds the three-character form. The domestic entries match index 2 except
            ' for 32, 40, 48 and 49, which get 岩見沢, 宇都宮, 名古屋 and 紀三寺 instead of their
            ' two-character forms.
            nvcJyoCD.Add("01", "札幌")
            nvcJyoCD.Add("02", "函館")
            nvcJyoCD.Add("03", "福島")
            nvcJyoCD.Add("04", "新潟")
            nvcJyoCD.Add("05", "東京")
            nvcJyoCD.Add("06", "中山")
            nvcJyoCD.Add("07", "中京")
            nvcJyoCD.Add("08", "京都")
            nvcJyoCD.Add("09", "阪神")
            nvcJyoCD.Add("10", "小倉")
            nvcJyoCD.Add("30", "門別")
            nvcJyoCD.Add("31", "北見")
            nvcJyoCD.Add("32", "岩見沢")
            nvcJyoCD.Add("33", "帯広")
            nvcJyoCD.Add("34", "旭川")
            nvcJyoCD.Add("35", "盛岡")
            nvcJyoCD.Add("36", "水沢")
            nvcJyoCD.Add("37", "上山")
            nvcJyoCD.Add("38", "三条")
            nvcJyoCD.Add("39", "足利")
            nvcJyoCD.Add("40", "宇都宮")
            nvcJyoCD.Add("41", "高崎")
            nvcJyoCD.Add("42", "浦和")
            nvcJyoCD.Add("43", "船橋")
            nvcJyoCD.Add("44", "大井")
            nvcJyoCD.Add("45", "川崎")
            nvcJyoCD.Add("46", "金沢")
            nvcJyoCD.Add("47", "笠松")
            nvcJyoCD.Add("48", "名古屋")
            nvcJyoCD.Add("49", "紀三寺")
            nvcJyoCD.Add("50", "園田")
            nvcJyoCD.Add("51", "姫路")
            nvcJyoCD.Add("52", "益田")
            nvcJyoCD.Add("53", "福山")
            nvcJyoCD.Add("54", "高知")
            nvcJyoCD.Add("55", "佐賀")
            nvcJyoCD.Add("56", "荒尾")
            nvcJyoCD.Add("57", "中津")
            nvcJyoCD.Add("58", "札幌")
            nvcJyoCD.Add("59", "函館")
            nvcJyoCD.Add("60", "新潟")
            nvcJyoCD.Add("61", "中京")
            nvcJyoCD.Add("A0", "他外国")
            nvcJyoCD.Add("A2", "日本")
            nvcJyoCD.Add("A4", "アメリ")
            nvcJyoCD.Add("A6", "イギリ")
            nvcJyoCD.Add("A8", "フラン")
            nvcJyoCD.Add("B0", "インド")
            nvcJyoCD.Add("B2", "アイル")
            nvcJyoCD.Add("B4", "ニュー")
            nvcJyoCD.Add("B6", "オース")
            nvcJyoCD.Add("B8", "カナダ")
            nvcJyoCD.Add("C0", "イタリ")
            nvcJyoCD.Add("C2", "ドイツ")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "オマー")
            nvcJyoCD.Add("C6", "イラク")
            nvcJyoCD.Add("C7", "アラブ")
            nvcJyoCD.Add("C8", "シリア")
            nvcJyoCD.Add("D0", "スウェ")
            nvcJyoCD.Add("D2", "ハンガ")
            nvcJyoCD.Add("D4", "ポルト")
            nvcJyoCD.Add("D6", "ロシア")
            nvcJyoCD.Add("D8", "ウルグ")
            nvcJyoCD.Add("E0", "ペルー")
            nvcJyoCD.Add("E2", "アルゼ")
            nvcJyoCD.Add("E4", "ブラジ")
            nvcJyoCD.Add("E6", "ベルギ")
            nvcJyoCD.Add("E8", "トルコ")
            nvcJyoCD.Add("F0", "韓国")
            nvcJyoCD.Add("F1", "中国")
            nvcJyoCD.Add("F2", "チリ")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "パナマ")
            nvcJyoCD.Add("G0", "香港")
            nvcJyoCD.Add("G2", "スペイ")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "西独")
            nvcJyoCD.Add("H2", "南アフ")
            nvcJyoCD.Add("H4", "スイス")
            nvcJyoCD.Add("H6", "モナコ")
            nvcJyoCD.Add("H8", "フィリ")
            nvcJyoCD.Add("I0", "プエル")
            nvcJyoCD.Add("I2", "コロン")
            nvcJyoCD.Add("I4", "チェコ")
            nvcJyoCD.Add("I6", "チェコ")
            nvcJyoCD.Add("I8", "スロバ")
            nvcJyoCD.Add("J0", "エクア")
            nvcJyoCD.Add("J2", "ギリシ")
            nvcJyoCD.Add("J4", "マレー")
            nvcJyoCD.Add("J6", "メキシ")
            nvcJyoCD.Add("J8", "モロッ")
            nvcJyoCD.Add("K0", "パキス")
            nvcJyoCD.Add("K2", "ポーラ")
            nvcJyoCD.Add("K4", "パラグ")
            nvcJyoCD.Add("K6", "サウジ")
            nvcJyoCD.Add("K8", "キプロ")
            nvcJyoCD.Add("L0", "タイ")
            nvcJyoCD.Add("L2", "ウクラ")
            nvcJyoCD.Add("L4", "ベネゼ")
            nvcJyoCD.Add("L6", "ユーゴ")
            nvcJyoCD.Add("L8", "デンマ")
            nvcJyoCD.Add("M0", "シンガ")
            nvcJyoCD.Add("M2", "マカオ")
            ' 墺国 is two characters here, and entries such as 日本 and タイ are also shorter than
            ' three. Index 3 is therefore a maximum width, not an exact one.
            nvcJyoCD.Add("M4", "墺国")
            nvcJyoCD.Add("M6", "ヨルダ")
            nvcJyoCD.Add("M8", "カタル")
            nvcJyoCD.Add("N0", "東独")
            nvcJyoCD.Add("N2", "バーレ")
            nvcJyoCD.Add("N4", "カザフ")
            nvcJyoCD.Add("N6", "モーリ")

            '英語
            nvcJyoCD.Add("00", "")
            ' Index 4 holds the English name, upper case for the racecourses and mixed case for
            ' the countries, as stored.
            nvcJyoCD.Add("01", "SAPPORO")
            nvcJyoCD.Add("02", "HAKODATE")
            nvcJyoCD.Add("03", "FUKUSHIMA")
            nvcJyoCD.Add("04", "NIIGATA")
            nvcJyoCD.Add("05", "TOKYO")
            nvcJyoCD.Add("06", "NAKAYAMA")
            nvcJyoCD.Add("07", "CHUKYO")
            nvcJyoCD.Add("08", "KYOTO")
            nvcJyoCD.Add("09", "HANSHIN")
            nvcJyoCD.Add("10", "KOKURA")
            nvcJyoCD.Add("30", "MONBETSU")
            nvcJyoCD.Add("31", "KITAMI")
            nvcJyoCD.Add("32", "IWAMIZAWA")
            nvcJyoCD.Add("33", "OBIHIRO")
            nvcJyoCD.Add("34", "ASAHIKAWA")
            nvcJyoCD.Add("35", "MORIOKA")
            nvcJyoCD.Add("36", "MIZUSAWA")
            nvcJyoCD.Add("37", "KAMINOYAMA")
            nvcJyoCD.Add("38", "SANJYO")
            nvcJyoCD.Add("39", "ASHIKAGA")
            nvcJyoCD.Add("40", "UTSUNOMIYA")
            nvcJyoCD.Add("41", "TAKASAKI")
            nvcJyoCD.Add("42", "URAWA")
            nvcJyoCD.Add("43", "FUNABASHI")
            nvcJyoCD.Add("44", "OHI")
            nvcJyoCD.Add("45", "KAWASAKI")
            nvcJyoCD.Add("46", "KANAZAWA")
            nvcJyoCD.Add("47", "KASAMATSU")
            nvcJyoCD.Add("48", "NAGOYA")
            nvcJyoCD.Add("49", "KIMIIDERA")
            nvcJyoCD.Add("50", "SONODA")
            nvcJyoCD.Add("51", "HIMEJI")
            nvcJyoCD.Add("52", "MASUDA")
            nvcJyoCD.Add("53", "FUKUYAMA")
            nvcJyoCD.Add("54", "KOCHI")
            nvcJyoCD.Add("55", "SAGA")
            nvcJyoCD.Add("56", "ARAO")
            nvcJyoCD.Add("57", "NAKATSU")
            ' Codes 58 to 61 add (NAR) to the English name, so index 4 does tell them apart from
            ' 01, 02, 04 and 07.
            nvcJyoCD.Add("58", "SAPPORO(NAR)")
            nvcJyoCD.Add("59", "HAKODATE(NAR)")
            nvcJyoCD.Add("60", "NIIGATA(NAR)")
            nvcJyoCD.Add("61", "CHUKYO(NAR)")
            ' A0 has empty English text although its Japanese names are filled.
            ' GfnGetEuropeName_Keibajo("A0") returns an empty string, not "A0".
            nvcJyoCD.Add("A0", "")
            nvcJyoCD.Add("A2", "Japan")
            nvcJyoCD.Add("A4", "United States of America")
            nvcJyoCD.Add("A6", "Great Britain")
            nvcJyoCD.Add("A8", "France")
            nvcJyoCD.Add("B0", "India")
            nvcJyoCD.Add("B2", "Ireland")
            nvcJyoCD.Add("B4", "New Zealand")
            nvcJyoCD.Add("B6", "Australia")
            nvcJyoCD.Add("B8", "Canada")
            nvcJyoCD.Add("C0", "Italy")
            nvcJyoCD.Add("C2", "Germany")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "Oman")
            nvcJyoCD.Add("C6", "Iraq")
            nvcJyoCD.Add("C7", "United Arab Emirates")
            nvcJyoCD.Add("C8", "Syrian")
            nvcJyoCD.Add("D0", "Sweden")
            nvcJyoCD.Add("D2", "Hungary")
            nvcJyoCD.Add("D4", "Portugal")
            nvcJyoCD.Add("D6", "Russia")
            nvcJyoCD.Add("D8", "Uruguay")
            nvcJyoCD.Add("E0", "Peru")
            nvcJyoCD.Add("E2", "Argentina")
            nvcJyoCD.Add("E4", "Brazil")
            nvcJyoCD.Add("E6", "Belgium")
            nvcJyoCD.Add("E8", "Turkey")
            nvcJyoCD.Add("F0", "Korea")
            nvcJyoCD.Add("F1", "China")
            nvcJyoCD.Add("F2", "Chile")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "Panama")
            nvcJyoCD.Add("G0", "Hong Kong")
            nvcJyoCD.Add("G2", "Spain")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "West Germany")
            nvcJyoCD.Add("H2", "South Africa")
            nvcJyoCD.Add("H4", "Switzerland")
            nvcJyoCD.Add("H6", "Monaco")
            nvcJyoCD.Add("H8", "Philippines")
            nvcJyoCD.Add("I0", "Puerto Rico")
            nvcJyoCD.Add("I2", "Colombia")
            nvcJyoCD.Add("I4", "Czechoslovakia")
            nvcJyoCD.Add("I6", "Czech Republic")
            nvcJyoCD.Add("I8", "Slovakia")
            nvcJyoCD.Add("J0", "Ecuador")
            nvcJyoCD.Add("J2", "Greece")
            nvcJyoCD.Add("J4", "Malaysia")
            nvcJyoCD.Add("J6", "Mexico")
            nvcJyoCD.Add("J8", "Morocco")
            nvcJyoCD.Add("K0", "Pakistan")
            nvcJyoCD.Add("K2", "Poland")
            nvcJyoCD.Add("K4", "Paraguay")
            nvcJyoCD.Add("K6", "Saudi Arabia")
            nvcJyoCD.Add("K8", "Cyprus")
            nvcJyoCD.Add("L0", "Thailand")
            nvcJyoCD.Add("L2", "Ukraine")
            nvcJyoCD.Add("L4", "Venezuela")
            nvcJyoCD.Add("L6", "Yugoslavia")
            nvcJyoCD.Add("L8", "Denmark")
            nvcJyoCD.Add("M0", "Singapore")
            nvcJyoCD.Add("M2", "Macau")
            nvcJyoCD.Add("M4", "Austria")
            nvcJyoCD.Add("M6", "Jordan")
            nvcJyoCD.Add("M8", "Qatar")
            nvcJyoCD.Add("N0", "East Germany")
            nvcJyoCD.Add("N2", "Bahrain")
            nvcJyoCD.Add("N4", "Kazakhstan")
            nvcJyoCD.Add("N6", "Mauritius")

            '英語略称
            nvcJyoCD.Add("00", "")
            ' Index 5 is empty for every racecourse code from 00 to 61, so
            ' GfnGetEuropeRyaku3Name_Keibajo returns text only for country codes.
            nvcJyoCD.Add("01", "")
            nvcJyoCD.Add("02", "")
            nvcJyoCD.Add("03", "")
            nvcJyoCD.Add("04", "")
            nvcJyoCD.Add("05", "")
            nvcJyoCD.Add("06", "")
            nvcJyoCD.Add("07", "")
            nvcJyoCD.Add("08", "")
            nvcJyoCD.Add("09", "")
            nvcJyoCD.Add("10", "")
            nvcJyoCD.Add("30", "")
            nvcJyoCD.Add("31", "")
            nvcJyoCD.Add("32", "")
            nvcJyoCD.Add("33", "")
            nvcJyoCD.Add("34", "")
            nvcJyoCD.Add("35", "")
            nvcJyoCD.Add("36", "")
            nvcJyoCD.Add("37", "")
            nvcJyoCD.Add("38", "")
            nvcJyoCD.Add("39", "")
            nvcJyoCD.Add("40", "")
            nvcJyoCD.Add("41", "")
            nvcJyoCD.Add("42", "")
            nvcJyoCD.Add("43", "")
            nvcJyoCD.Add("44", "")
            nvcJyoCD.Add("45", "")
            nvcJyoCD.Add("46", "")
            nvcJyoCD.Add("47", "")
            nvcJyoCD.Add("48", "")
            nvcJyoCD.Add("49", "")
            nvcJyoCD.Add("50", "")
            nvcJyoCD.Add("51", "")
            nvcJyoCD.Add("52", "")
            nvcJyoCD.Add("53", "")
            nvcJyoCD.Add("54", "")
            nvcJyoCD.Add("55", "")
            nvcJyoCD.Add("56", "")
            nvcJyoCD.Add("57", "")
            nvcJyoCD.Add("58", "")
            nvcJyoCD.Add("59", "")
            nvcJyoCD.Add("60", "")
            nvcJyoCD.Add("61", "")
            nvcJyoCD.Add("A0", "")
            nvcJyoCD.Add("A2", "JPN")
            nvcJyoCD.Add("A4", "USA")
            ' GB, FR, NZ, HK and GR are two letters long, so index 5 is not a fixed three-letter
            ' field.
            nvcJyoCD.Add("A6", "GB")
            nvcJyoCD.Add("A8", "FR")
            nvcJyoCD.Add("B0", "IND")
            nvcJyoCD.Add("B2", "IRE")
            nvcJyoCD.Add("B4", "NZ")
            nvcJyoCD.Add("B6", "AUS")
            nvcJyoCD.Add("B8", "CAN")
            nvcJyoCD.Add("C0", "ITY")
            nvcJyoCD.Add("C2", "GER")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "OMN")
            nvcJyoCD.Add("C6", "IRQ")
            nvcJyoCD.Add("C7", "UAE")
            nvcJyoCD.Add("C8", "SYR")
            nvcJyoCD.Add("D0", "SWE")
            nvcJyoCD.Add("D2", "HUN")
            nvcJyoCD.Add("D4", "POR")
            nvcJyoCD.Add("D6", "RUS")
            nvcJyoCD.Add("D8", "URU")
            nvcJyoCD.Add("E0", "PER")
            nvcJyoCD.Add("E2", "ARG")
            nvcJyoCD.Add("E4", "BRZ")
            nvcJyoCD.Add("E6", "BEL")
            nvcJyoCD.Add("E8", "TUR")
            nvcJyoCD.Add("F0", "KOR")
            nvcJyoCD.Add("F1", "CHN")
            nvcJyoCD.Add("F2", "CHI")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "PAN")
            nvcJyoCD.Add("G0", "HK")
            nvcJyoCD.Add("G2", "SPA")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            ' H0 and N0 share GER with C2, and I4 and I6 share CZE. The English abbreviation
            ' cannot be mapped back to a single code.
            nvcJyoCD.Add("H0", "GER")
            nvcJyoCD.Add("H2", "SAF")
            nvcJyoCD.Add("H4", "SWI")
            nvcJyoCD.Add("H6", "MCO")
            nvcJyoCD.Add("H8", "PHI")
            nvcJyoCD.Add("I0", "PUE")
            nvcJyoCD.Add("I2", "COL")
            nvcJyoCD.Add("I4", "CZE")
            nvcJyoCD.Add("I6", "CZE")
            nvcJyoCD.Add("I8", "SLO")
            nvcJyoCD.Add("J0", "ECU")
            nvcJyoCD.Add("J2", "GR")
            nvcJyoCD.Add("J4", "MAL")
            nvcJyoCD.Add("J6", "MEX")
            nvcJyoCD.Add("J8", "MOR")
            nvcJyoCD.Add("K0", "PAK")
            nvcJyoCD.Add("K2", "POL")
            nvcJyoCD.Add("K4", "PRY")
            nvcJyoCD.Add("K6", "SDA")
            nvcJyoCD.Add("K8", "CYP")
            nvcJyoCD.Add("L0", "THA")
            nvcJyoCD.Add("L2", "UKR")
            nvcJyoCD.Add("L4", "VEN")
            nvcJyoCD.Add("L6", "YUG")
            nvcJyoCD.Add("L8", "DEN")
            nvcJyoCD.Add("M0", "SIN")
            nvcJyoCD.Add("M2", "MAC")
            nvcJyoCD.Add("M4", "AUT")
            nvcJyoCD.Add("M6", "JOR")
            nvcJyoCD.Add("M8", "QAT")
            nvcJyoCD.Add("N0", "GER")
            nvcJyoCD.Add("N2", "BHR")
            nvcJyoCD.Add("N4", "KAZ")
            nvcJyoCD.Add("N6", "MUS")

            '場を除く競馬場名
            nvcJyoCD.Add("00", "")
            ' Index 6 holds the racecourse name without 場. For example,
            ' GfnGetWithoutJyoName_Keibajo("05") returns 東京, and "58" returns 札幌（地）, which keeps
            ' the local-racing codes apart.
            nvcJyoCD.Add("01", "札幌")
            nvcJyoCD.Add("02", "函館")
            nvcJyoCD.Add("03", "福島")
            nvcJyoCD.Add("04", "新潟")
            nvcJyoCD.Add("05", "東京")
            nvcJyoCD.Add("06", "中山")
            nvcJyoCD.Add("07", "中京")
            nvcJyoCD.Add("08", "京都")
            nvcJyoCD.Add("09", "阪神")
            nvcJyoCD.Add("10", "小倉")
            nvcJyoCD.Add("30", "門別")
            nvcJyoCD.Add("31", "北見")
            nvcJyoCD.Add("32", "岩見沢")
            nvcJyoCD.Add("33", "帯広")
            nvcJyoCD.Add("34", "旭川")
            nvcJyoCD.Add("35", "盛岡")
            nvcJyoCD.Add("36", "水沢")
            nvcJyoCD.Add("37", "上山")
            nvcJyoCD.Add("38", "三条")
            nvcJyoCD.Add("39", "足利")
            nvcJyoCD.Add("40", "宇都宮")
            nvcJyoCD.Add("41", "高崎")
            nvcJyoCD.Add("42", "浦和")
            nvcJyoCD.Add("43", "船橋")
            nvcJyoCD.Add("44", "大井")
            nvcJyoCD.Add("45", "川崎")
            nvcJyoCD.Add("46", "金沢")
            nvcJyoCD.Add("47", "笠松")
            nvcJyoCD.Add("48", "名古屋")
            nvcJyoCD.Add("49", "紀三井寺")
            nvcJyoCD.Add("50", "園田")
            nvcJyoCD.Add("51", "姫路")
            nvcJyoCD.Add("52", "益田")
            nvcJyoCD.Add("53", "福山")
            nvcJyoCD.Add("54", "高知")
            nvcJyoCD.Add("55", "佐賀")
            nvcJyoCD.Add("56", "荒尾")
            nvcJyoCD.Add("57", "中津")
            nvcJyoCD.Add("58", "札幌（地）")
            nvcJyoCD.Add("59", "函館（地）")
            nvcJyoCD.Add("60", "新潟（地）")
            nvcJyoCD.Add("61", "中京（地）")
            ' A0 gives 外国 here but その他の外国 at index 0, so the two getters return different text for
            ' it.
            nvcJyoCD.Add("A0", "外国")
            nvcJyoCD.Add("A2", "日本")
            nvcJyoCD.Add("A4", "アメリカ")
            nvcJyoCD.Add("A6", "イギリス")
            nvcJyoCD.Add("A8", "フランス")
            nvcJyoCD.Add("B0", "インド")
            nvcJyoCD.Add("B2", "アイルランド")
            nvcJyoCD.Add("B4", "ニュージーランド")
            nvcJyoCD.Add("B6", "オーストラリア")
            nvcJyoCD.Add("B8", "カナダ")
            nvcJyoCD.Add("C0", "イタリア")
            nvcJyoCD.Add("C2", "ドイツ")
            nvcJyoCD.Add("C4", "")
            nvcJyoCD.Add("C5", "オマーン")
            nvcJyoCD.Add("C6", "イラク")
            nvcJyoCD.Add("C7", "アラブ首長国連邦")
            nvcJyoCD.Add("C8", "シリア")
            nvcJyoCD.Add("D0", "スウェーデン")
            nvcJyoCD.Add("D2", "ハンガリー")
            nvcJyoCD.Add("D4", "ポルトガル")
            nvcJyoCD.Add("D6", "ロシア")
            nvcJyoCD.Add("D8", "ウルグアイ")
            nvcJyoCD.Add("E0", "ペルー")
            nvcJyoCD.Add("E2", "アルゼンチン")
            nvcJyoCD.Add("E4", "ブラジル")
            nvcJyoCD.Add("E6", "ベルギー")
            nvcJyoCD.Add("E8", "トルコ")
            nvcJyoCD.Add("F0", "韓国")
            nvcJyoCD.Add("F1", "中国")
            nvcJyoCD.Add("F2", "チリ")
            nvcJyoCD.Add("F4", "")
            nvcJyoCD.Add("F6", "")
            nvcJyoCD.Add("F8", "パナマ")
            nvcJyoCD.Add("G0", "香港")
            nvcJyoCD.Add("G2", "スペイン")
            nvcJyoCD.Add("G4", "")
            nvcJyoCD.Add("G6", "")
            nvcJyoCD.Add("G8", "")
            nvcJyoCD.Add("H0", "西ドイツ")
            nvcJyoCD.Add("H2", "南アフリカ")
            nvcJyoCD.Add("H4", "スイス")
            nvcJyoCD.Add("H6", "モナコ")
            nvcJyoCD.Add("H8", "フィリピン")
            nvcJyoCD.Add("I0", "プエルトリコ")
            nvcJyoCD.Add("I2", "コロンビア")
            nvcJyoCD.Add("I4", "チェコスロバキア")
            nvcJyoCD.Add("I6", "チェコ")
            nvcJyoCD.Add("I8", "スロバキア")
            nvcJyoCD.Add("J0", "エクアドル")
            nvcJyoCD.Add("J2", "ギリシャ")
            nvcJyoCD.Add("J4", "マレーシア")
            nvcJyoCD.Add("J6", "メキシコ")
            nvcJyoCD.Add("J8", "モロッコ")
            nvcJyoCD.Add("K0", "パキスタン")
            nvcJyoCD.Add("K2", "ポーランド")
            nvcJyoCD.Add("K4", "パラグアイ")
            nvcJyoCD.Add("K6", "サウジアラビア")
            nvcJyoCD.Add("K8", "キプロス")
            nvcJyoCD.Add("L0", "タイ")
            nvcJyoCD.Add("L2", "ウクライナ")
            nvcJyoCD.Add("L4", "ベネズエラ")
            nvcJyoCD.Add("L6", "ユーゴスラビア")
            nvcJyoCD.Add("L8", "デンマーク")
            nvcJyoCD.Add("M0", "シンガポール")
            nvcJyoCD.Add("M2", "マカオ")
            nvcJyoCD.Add("M4", "オーストリア")
            nvcJyoCD.Add("M6", "ヨルダン")
            nvcJyoCD.Add("M8", "カタール")
            nvcJyoCD.Add("N0", "東ドイツ")
            nvcJyoCD.Add("N2", "バーレーン")
            nvcJyoCD.Add("N4", "カザフスタン")
            nvcJyoCD.Add("N6", "モーリシャス")
        End If
    End Sub

    ''' <summary>
    ''' Six blocks, read at indexes 0 to 5 by GfnGetName_Days through GfnGetEuropeRyaku3Name_Days.
    ''' </summary>
    Public Sub GsbCreateData_Days()
        '日名称
        If nvcDays Is Nothing Then
            ' Worked trace: GetValues("2") returns 日曜日, 日, 日曜, 日曜日, SUNDAY and SUN. The keys are
            ' one digit, so "02" falls through to the raw-code result.
            nvcDays = New NameValueCollection
            '日付   
            nvcDays.Add("0", "")
            ' The codes do not follow calendar order: 1 is Saturday, 2 is Sunday, 3 is a holiday
            ' and 4 to 8 run from Monday to Friday.
            nvcDays.Add("1", "土曜日")
            nvcDays.Add("2", "日曜日")
            nvcDays.Add("3", "祝日")
            nvcDays.Add("4", "月曜日")
            nvcDays.Add("5", "火曜日")
            nvcDays.Add("6", "水曜日")
            nvcDays.Add("7", "木曜日")
            nvcDays.Add("8", "金曜日")
            '日付   
            nvcDays.Add("0", "")
            nvcDays.Add("1", "土")
            nvcDays.Add("2", "日")
            nvcDays.Add("3", "祝")
            nvcDays.Add("4", "月")
            nvcDays.Add("5", "火")
            nvcDays.Add("6", "水")
            nvcDays.Add("7", "木")
            nvcDays.Add("8", "金")
            '日付   
            nvcDays.Add("0", "")
            nvcDays.Add("1", "土曜")
            nvcDays.Add("2", "日曜")
            nvcDays.Add("3", "祝日")
            nvcDays.Add("4", "月曜")
            nvcDays.Add("5", "火曜")
            nvcDays.Add("6", "水曜")
            nvcDays.Add("7", "木曜")
            nvcDays.Add("8", "金曜")
            '日付   
            nvcDays.Add("0", "")
            ' This fourth block repeats the first entry by entry, so GfnGetRyaku3Name_Days and
            ' GfnGetName_Days return the same text for every code.
            nvcDays.Add("1", "土曜日")
            nvcDays.Add("2", "日曜日")
            nvcDays.Add("3", "祝日")
            nvcDays.Add("4", "月曜日")
            nvcDays.Add("5", "火曜日")
            nvcDays.Add("6", "水曜日")
            nvcDays.Add("7", "木曜日")
            nvcDays.Add("8", "金曜日")
            '日付   
            nvcDays.Add("0", "")
            ' Code 3 gives NATIONAL HOLIDAY at index 4 and HOL at index 5.
            nvcDays.Add("1", "SATURDAY")
            nvcDays.Add("2", "SUNDAY")
            nvcDays.Add("3", "NATIONAL HOLIDAY")
            nvcDays.Add("4", "MONDAY")
            nvcDays.Add("5", "TUESDAY")
            nvcDays.Add("6", "WEDNESDAY")
            nvcDays.Add("7", "THURSDAY")
            nvcDays.Add("8", "FRIDAY")
            '日付   
            nvcDays.Add("0", "")
            nvcDays.Add("1", "SAT")
            nvcDays.Add("2", "SUN")
            nvcDays.Add("3", "HOL")
            nvcDays.Add("4", "MON")
            nvcDays.Add("5", "TUE")
            nvcDays.Add("6", "WED")
            nvcDays.Add("7", "THU")
            nvcDays.Add("8", "FRI")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 full name and 1 short name. The blank grade is stored under a single space, so
    ''' a lookup needs exactly that key.
    ''' </summary>
    Public Sub GsbCreateData_GradeCD()
        'グレードコード
        If nvcGradeCD Is Nothing Then
            ' Worked example: GfnGetName_Grade("A") returns G1（平地競走）, and "a" finds the same
            ' entry. The letters I, J and K are not stored, so they come back unchanged.
            nvcGradeCD = New NameValueCollection
            ' レース格付コード 
            'グレード
            'コード説明
            'A  G1（平地競走）
            'B  G2（平地競走）
            'C  G3（平地競走）
            'D  グレードのない重賞（マスコミが重賞として扱う競走）
            'E  重賞以外の特別競走
            'F  J・G1（障害競走）
            'G  J・G2（障害競走）
            'H  J・G3（障害競走）
            'L  L（リステッド）
            nvcGradeCD.Add(" ", "")
            nvcGradeCD.Add("A", "G1（平地競走）")
            nvcGradeCD.Add("B", "G2（平地競走）")
            nvcGradeCD.Add("C", "G3（平地競走）")
            nvcGradeCD.Add("D", "グレードのない重賞")
            nvcGradeCD.Add("E", "重賞以外の特別競走")
            ' The J･G entries use the half-width middle dot ･, not the full-width ・ shown in the
            ' comments above. Text comparisons against these names must use the stored character.
            nvcGradeCD.Add("F", "J･G1（障害競走）")
            nvcGradeCD.Add("G", "J･G2（障害競走）")
            nvcGradeCD.Add("H", "J･G3（障害競走）")
            nvcGradeCD.Add("L", "L（リステッド）")

            'レース格付コード 
            'グレード
            'コード説明
            'A  G1
            'B  G2
            'C  G3
            'D  (重)
            'E  特別
            'F  J・G1
            'G  J・G2
            'H  J・G3
            'L   L
            nvcGradeCD.Add(" ", "")
            nvcGradeCD.Add("A", "G1")
            nvcGradeCD.Add("B", "G2")
            nvcGradeCD.Add("C", "G3")
            ' Code D gives (重) in the short block while its full name is グレードのない重賞, so the two
            ' getters differ in both length and wording.
            nvcGradeCD.Add("D", "(重)")
            nvcGradeCD.Add("E", "特別")
            nvcGradeCD.Add("F", "J･G1")
            nvcGradeCD.Add("G", "J･G2")
            nvcGradeCD.Add("H", "J･G3")
            nvcGradeCD.Add("L", "L")

        End If
    End Sub

    ''' <summary>
    ''' Five blocks: 0 full name, 1 read by Ryaku4, 2 read by Ryaku6, 3 read by Ryaku8, 4 English.
    ''' </summary>
    Public Sub GsbCreateData__SyubetuCD()
        '競走種別コードレース種別名称
        If nvcSyubetuCD Is Nothing Then
            ' No comment lines separate the blocks here. Each run of eleven Adds from "00" to "24"
            ' is one block, and the five runs become indexes 0 to 4.
            nvcSyubetuCD = New NameValueCollection
            nvcSyubetuCD.Add("00", "")
            nvcSyubetuCD.Add("11", "サラブレッド系2歳")
            nvcSyubetuCD.Add("12", "サラブレッド系3歳")
            nvcSyubetuCD.Add("13", "サラブレッド系3歳以上")
            nvcSyubetuCD.Add("14", "サラブレッド系4歳以上")
            ' The codes jump from 14 to 18 and from 19 to 21, so 15 to 17 and 20 are not stored
            ' and come back raw from every KyosoShubetsu getter.
            nvcSyubetuCD.Add("18", "サラブレッド系障害3歳以上")
            nvcSyubetuCD.Add("19", "サラブレッド系障害4歳以上")
            nvcSyubetuCD.Add("21", "アラブ系2歳")
            nvcSyubetuCD.Add("22", "アラブ系3歳")
            nvcSyubetuCD.Add("23", "アラブ系3歳以上")
            nvcSyubetuCD.Add("24", "アラブ系4歳以上")
            ' The second run starts index 1. For example, GfnGetRyaku4Name_KyosoShubetsu("13")
            ' returns サラ3上.
            nvcSyubetuCD.Add("00", "")
            nvcSyubetuCD.Add("11", "サラ2才")
            nvcSyubetuCD.Add("12", "サラ3才")
            nvcSyubetuCD.Add("13", "サラ3上")
            nvcSyubetuCD.Add("14", "サラ4上")
            nvcSyubetuCD.Add("18", "障害3上")
            nvcSyubetuCD.Add("19", "障害4上")
            nvcSyubetuCD.Add("21", "アラ2才")
            nvcSyubetuCD.Add("22", "アラ3才")
            nvcSyubetuCD.Add("23", "アラ3上")
            nvcSyubetuCD.Add("24", "アラ4上")
            nvcSyubetuCD.Add("00", "")
            nvcSyubetuCD.Add("11", "サラ系2歳")
            nvcSyubetuCD.Add("12", "サラ系3歳")
            nvcSyubetuCD.Add("13", "サラ系3歳上")
            nvcSyubetuCD.Add("14", "サラ系4歳上")
            nvcSyubetuCD.Add("18", "障害3歳上")
            nvcSyubetuCD.Add("19", "障害4歳上")
            nvcSyubetuCD.Add("21", "アラ系2歳")
            nvcSyubetuCD.Add("22", "アラ系3歳")
            nvcSyubetuCD.Add("23", "アラ系3歳上")
            nvcSyubetuCD.Add("24", "アラ系4歳上")
            nvcSyubetuCD.Add("00", "")
            nvcSyubetuCD.Add("11", "サラ系2歳")
            nvcSyubetuCD.Add("12", "サラ系3歳")
            nvcSyubetuCD.Add("13", "サラ系3歳以上")
            nvcSyubetuCD.Add("14", "サラ系4歳以上")
            nvcSyubetuCD.Add("18", "サラ障害3歳以上")
            nvcSyubetuCD.Add("19", "サラ障害4歳以上")
            nvcSyubetuCD.Add("21", "アラブ系2歳")
            nvcSyubetuCD.Add("22", "アラブ系3歳")
            nvcSyubetuCD.Add("23", "アラブ系3歳以上")
            nvcSyubetuCD.Add("24", "アラブ系4歳以上")
            nvcSyubetuCD.Add("00", "")
            ' The fifth run is index 4, English. For example, "18" gives THREE-YEAR-OLDS & UP
            ' STEEPLE-CHASE.
            nvcSyubetuCD.Add("11", "TWO-YEAR-OLDS")
            nvcSyubetuCD.Add("12", "THREE-YEAR-OLDS")
            nvcSyubetuCD.Add("13", "THREE-YEAR-OLDS & UP")
            nvcSyubetuCD.Add("14", "FOUR-YEAR-OLDS & UP")
            nvcSyubetuCD.Add("18", "THREE-YEAR-OLDS & UP STEEPLE-CHASE")
            nvcSyubetuCD.Add("19", "FOUR-YEAR-OLDS & UP STEEPLE-CHASE")
            nvcSyubetuCD.Add("21", "TWO-YEAR-OLDS ANGLO-ARABS")
            nvcSyubetuCD.Add("22", "THREE-YEAR-OLDS ANGLO-ARABS")
            nvcSyubetuCD.Add("23", "THREE-YEAR-OLDS & UP ANGLO-ARABS")
            nvcSyubetuCD.Add("24", "FOUR-YEAR-OLDS & UP ANGLO-ARABS")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same codes and block layout as nvcSyubetuCD, but the age-restricted codes name the
    ''' horse one year older. Code 11 is サラブレッド系3歳 here but サラブレッド系2歳 in the plain table, and code
    ''' 22 is アラブ系4歳 here but アラブ系3歳 there.
    ''' </summary>
    Public Sub GsbCreateData__SyubetuCDKazoe()
        '競走種別コード（数え年）
        If nvcSyubetuCDKazoe Is Nothing Then
            ' Only codes 11, 12, 21 and 22 differ from the plain table. Codes 13, 14, 18, 19, 23
            ' and 24 have identical text in both tables at every index.
            nvcSyubetuCDKazoe = New NameValueCollection
            nvcSyubetuCDKazoe.Add("00", "")
            nvcSyubetuCDKazoe.Add("11", "サラブレッド系3歳")
            nvcSyubetuCDKazoe.Add("12", "サラブレッド系4歳")
            nvcSyubetuCDKazoe.Add("13", "サラブレッド系3歳以上")
            nvcSyubetuCDKazoe.Add("14", "サラブレッド系4歳以上")
            nvcSyubetuCDKazoe.Add("18", "サラブレッド系障害3歳以上")
            nvcSyubetuCDKazoe.Add("19", "サラブレッド系障害4歳以上")
            nvcSyubetuCDKazoe.Add("21", "アラブ系3歳")
            nvcSyubetuCDKazoe.Add("22", "アラブ系4歳")
            nvcSyubetuCDKazoe.Add("23", "アラブ系3歳以上")
            nvcSyubetuCDKazoe.Add("24", "アラブ系4歳以上")
            nvcSyubetuCDKazoe.Add("00", "")
            nvcSyubetuCDKazoe.Add("11", "サラ3才")
            nvcSyubetuCDKazoe.Add("12", "サラ4才")
            nvcSyubetuCDKazoe.Add("13", "サラ3上")
            nvcSyubetuCDKazoe.Add("14", "サラ4上")
            nvcSyubetuCDKazoe.Add("18", "障害3上")
            nvcSyubetuCDKazoe.Add("19", "障害4上")
            nvcSyubetuCDKazoe.Add("21", "アラ3才")
            nvcSyubetuCDKazoe.Add("22", "アラ4才")
            nvcSyubetuCDKazoe.Add("23", "アラ3上")
            nvcSyubetuCDKazoe.Add("24", "アラ4上")
            nvcSyubetuCDKazoe.Add("00", "")
            nvcSyubetuCDKazoe.Add("11", "サラ系3歳")
            nvcSyubetuCDKazoe.Add("12", "サラ系4歳")
            nvcSyubetuCDKazoe.Add("13", "サラ系3歳上")
            nvcSyubetuCDKazoe.Add("14", "サラ系4歳上")
            nvcSyubetuCDKazoe.Add("18", "障害3歳上")
            nvcSyubetuCDKazoe.Add("19", "障害4歳上")
            nvcSyubetuCDKazoe.Add("21", "アラ系3歳")
            nvcSyubetuCDKazoe.Add("22", "アラ系4歳")
            nvcSyubetuCDKazoe.Add("23", "アラ系3歳上")
            nvcSyubetuCDKazoe.Add("24", "アラ系4歳上")
            nvcSyubetuCDKazoe.Add("00", "")
            nvcSyubetuCDKazoe.Add("11", "サラ系3歳")
            nvcSyubetuCDKazoe.Add("12", "サラ系4歳")
            nvcSyubetuCDKazoe.Add("13", "サラ系3歳以上")
            nvcSyubetuCDKazoe.Add("14", "サラ系4歳以上")
            nvcSyubetuCDKazoe.Add("18", "サラ障害3歳以上")
            nvcSyubetuCDKazoe.Add("19", "サラ障害4歳以上")
            nvcSyubetuCDKazoe.Add("21", "アラブ系3歳")
            nvcSyubetuCDKazoe.Add("22", "アラブ系4歳")
            nvcSyubetuCDKazoe.Add("23", "アラブ系3歳以上")
            nvcSyubetuCDKazoe.Add("24", "アラブ系4歳以上")
            nvcSyubetuCDKazoe.Add("00", "")
            ' In English, code 11 gives THREE-YEAR-OLDS here, which is the text code 12 gives in
            ' the plain table.
            nvcSyubetuCDKazoe.Add("11", "THREE-YEAR-OLDS")
            nvcSyubetuCDKazoe.Add("12", "FOUR-YEAR-OLDS")
            nvcSyubetuCDKazoe.Add("13", "THREE-YEAR-OLDS & UP")
            nvcSyubetuCDKazoe.Add("14", "FOUR-YEAR-OLDS & UP")
            nvcSyubetuCDKazoe.Add("18", "THREE-YEAR-OLDS & UP STEEPLE-CHASE")
            nvcSyubetuCDKazoe.Add("19", "FOUR-YEAR-OLDS & UP STEEPLE-CHASE")
            nvcSyubetuCDKazoe.Add("21", "THREE-YEAR-OLDS ANGLO-ARABS")
            nvcSyubetuCDKazoe.Add("22", "FOUR-YEAR-OLDS ANGLO-ARABS")
            nvcSyubetuCDKazoe.Add("23", "THREE-YEAR-OLDS & UP ANGLO-ARABS")
            nvcSyubetuCDKazoe.Add("24", "FOUR-YEAR-OLDS & UP ANGLO-ARABS")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 kanji and 1 English. Codes are three characters long, which
    ''' GfnGetName_KyosoKigo relies on.
    ''' </summary>
    Public Sub GsbCreateData_KigoCD()
        '競走記号コードレース記号名称 
        If nvcKigoCD Is Nothing Then
            ' Several kanji names keep trailing spaces, such as "[指定] " for 003 and "(混合) " for
            ' A00. Callers that compare or measure this text need to trim it.
            nvcKigoCD = New NameValueCollection
            '記号名（漢字）
            nvcKigoCD.Add("000", "")
            nvcKigoCD.Add("001", "(指定)")
            ' Codes 002 and A02 both store 若手騎手 at index 0, and GfnGetName_KyosoKigo swaps that
            ' text by year. At index 1, 002 is empty and A02 is MIX.
            nvcKigoCD.Add("002", "若手騎手")
            nvcKigoCD.Add("003", "[指定] ")
            nvcKigoCD.Add("004", "(特指) ")
            nvcKigoCD.Add("020", "牝")
            nvcKigoCD.Add("021", "牝 (指定)")
            nvcKigoCD.Add("023", "牝 [指定] ")
            nvcKigoCD.Add("024", "牝 (特指)")
            ' ｾﾝ is stored in half-width katakana, unlike the full-width 牡 and 牝 beside it.
            nvcKigoCD.Add("030", "牡・ｾﾝ")
            nvcKigoCD.Add("031", "牡・ｾﾝ (指定)")
            nvcKigoCD.Add("033", "牡・ｾﾝ [指定]")
            nvcKigoCD.Add("034", "牡・ｾﾝ (特指)")
            nvcKigoCD.Add("040", "牡・牝")
            nvcKigoCD.Add("041", "牡・牝 (指定)")
            nvcKigoCD.Add("043", "牡・牝 [指定] ")
            nvcKigoCD.Add("044", "牡・牝 (特指)")
            ' The A-prefixed codes add (混合) in front of the same suffixes as the numeric codes, so
            ' A01 reads (混合)(指定) while 001 reads (指定).
            nvcKigoCD.Add("A00", "(混合) ")
            nvcKigoCD.Add("A01", "(混合)(指定)")
            nvcKigoCD.Add("A02", "若手騎手")
            nvcKigoCD.Add("A03", "(混合)[指定] ")
            nvcKigoCD.Add("A04", "(混合)(特指)")
            nvcKigoCD.Add("A10", "(混合) 牡")
            nvcKigoCD.Add("A11", "(混合) 牡 (指定)")
            nvcKigoCD.Add("A13", "(混合) 牡 [指定]")
            nvcKigoCD.Add("A14", "(混合) 牡 (特指)")
            nvcKigoCD.Add("A20", "(混合) 牝 ")
            nvcKigoCD.Add("A21", "(混合) 牝 (指定)")
            nvcKigoCD.Add("A23", "(混合) 牝 [指定] ")
            nvcKigoCD.Add("A24", "(混合) 牝 (特指)")
            nvcKigoCD.Add("A30", "(混合) 牡・ｾﾝ")
            nvcKigoCD.Add("A31", "(混合) 牡・ｾﾝ (指定)")
            nvcKigoCD.Add("A33", "(混合) 牡・ｾﾝ [指定] ")
            nvcKigoCD.Add("A34", "(混合) 牡・ｾﾝ (特指)")
            nvcKigoCD.Add("A40", "(混合) 牡・牝")
            ' The A4 group stops at A41, so A43 and A44 are not stored and come back raw.
            nvcKigoCD.Add("A41", "(混合) 牡・牝 (指定)")
            nvcKigoCD.Add("B00", "(父)")
            nvcKigoCD.Add("B01", "(父)(指定)")
            nvcKigoCD.Add("B03", "(父)[指定] ")
            nvcKigoCD.Add("B04", "(父)(特指)")
            nvcKigoCD.Add("C00", "(市)")
            nvcKigoCD.Add("C01", "(市)(指定) ")
            nvcKigoCD.Add("C03", "(市)[指定] ")
            nvcKigoCD.Add("C04", "(市)(特指)")
            nvcKigoCD.Add("D00", "(抽)")
            nvcKigoCD.Add("D01", "(抽)(指定)")
            nvcKigoCD.Add("D03", "(抽)[指定]")
            nvcKigoCD.Add("E00", "[抽] ")
            nvcKigoCD.Add("E01", "[抽](指定)")
            nvcKigoCD.Add("E03", "[抽][指定] ")
            nvcKigoCD.Add("F00", "(市)(抽)")
            nvcKigoCD.Add("F01", "(市)(抽)(指定)")
            nvcKigoCD.Add("F03", "(市)(抽)[指定]")
            nvcKigoCD.Add("F04", "(市)(抽)(特指)")
            nvcKigoCD.Add("G00", "(抽) 関西配布馬 ")
            nvcKigoCD.Add("G01", "(抽) 関西配布馬 (指定)")
            nvcKigoCD.Add("G03", "(抽) 関西配布馬 [指定] ")
            nvcKigoCD.Add("H00", "(抽) 関東配布馬")
            nvcKigoCD.Add("H01", "(抽) 関東配布馬 (指定)")
            nvcKigoCD.Add("I00", "[抽] 関西配布馬")
            nvcKigoCD.Add("I01", "[抽] 関西配布馬 (指定)")
            nvcKigoCD.Add("I03", "[抽] 関西配布馬 [指定] ")
            nvcKigoCD.Add("J00", "[抽] 関東配布馬")
            nvcKigoCD.Add("J01", "[抽] 関東配布馬 (指定)")
            nvcKigoCD.Add("K00", "(市)(抽) 関西配布馬")
            nvcKigoCD.Add("K01", "(市)(抽) 関西配布馬 (指定)")
            nvcKigoCD.Add("K03", "(市)(抽) 関西配布馬 [指定] ")
            nvcKigoCD.Add("L00", "(市)(抽) 関東配布馬")
            nvcKigoCD.Add("L01", "(市)(抽) 関東配布馬 (指定)")
            nvcKigoCD.Add("L03", "(市)(抽) 関東配布馬 [指定] ")
            nvcKigoCD.Add("M00", "九州産馬")
            nvcKigoCD.Add("M01", "九州産馬 (指定)")
            nvcKigoCD.Add("M03", "九州産馬 [指定] ")
            nvcKigoCD.Add("M04", "九州産馬 (特指)")
            nvcKigoCD.Add("N00", "(国際)")
            nvcKigoCD.Add("N01", "(国際)(指定)")
            nvcKigoCD.Add("N03", "(国際)[指定]")
            nvcKigoCD.Add("N04", "(国際)(特指)")
            nvcKigoCD.Add("N20", "(国際) 牝")
            nvcKigoCD.Add("N21", "(国際) 牝 (指定)")
            nvcKigoCD.Add("N23", "(国際) 牝 [指定]")
            nvcKigoCD.Add("N24", "(国際) 牝 (特指)")
            nvcKigoCD.Add("N30", "(国際) 牡・ｾﾝ")
            nvcKigoCD.Add("N31", "(国際) 牡・ｾﾝ (指定)")
            nvcKigoCD.Add("N40", "(国際) 牡・牝")
            nvcKigoCD.Add("N41", "(国際) 牡・牝 (指定)")
            nvcKigoCD.Add("N44", "(国際) 牡・牝 (特指)")
            '記号名（英字）
            nvcKigoCD.Add("000", "")
            ' This second block is read at index 1 by GfnGetEuropeName_KyosoKigo. For example,
            ' "N21" gives INT F&M DSN.
            nvcKigoCD.Add("001", "DSN")
            nvcKigoCD.Add("002", "")
            nvcKigoCD.Add("003", "DES")
            nvcKigoCD.Add("004", "SD")
            nvcKigoCD.Add("020", "F&M")
            nvcKigoCD.Add("021", "F&M DSN")
            nvcKigoCD.Add("023", "F&M DES")
            nvcKigoCD.Add("024", "F&M SD")
            nvcKigoCD.Add("030", "C･G")
            nvcKigoCD.Add("031", "C･G DSN")
            nvcKigoCD.Add("033", "C･G DES")
            nvcKigoCD.Add("034", "C･G SD")
            nvcKigoCD.Add("040", "C･F")
            nvcKigoCD.Add("041", "C･F DSN")
            nvcKigoCD.Add("043", "C･F DES")
            nvcKigoCD.Add("044", "C･F SD")
            nvcKigoCD.Add("A00", "MIX")
            nvcKigoCD.Add("A01", "MIX DSN")
            nvcKigoCD.Add("A02", "MIX")
            nvcKigoCD.Add("A03", "MIX DES")
            nvcKigoCD.Add("A04", "MIX SD")
            nvcKigoCD.Add("A10", "MIX C")
            nvcKigoCD.Add("A11", "MIX C")
            nvcKigoCD.Add("A13", "MIX C DES")
            nvcKigoCD.Add("A14", "MIX C SD")
            nvcKigoCD.Add("A20", "MIX F&M")
            nvcKigoCD.Add("A21", "MIX F&M DSN")
            nvcKigoCD.Add("A23", "MIX F&M DES")
            nvcKigoCD.Add("A24", "MIX F&M SD")
            nvcKigoCD.Add("A30", "MIX C･G")
            nvcKigoCD.Add("A31", "MIX C･G DSN")
            nvcKigoCD.Add("A33", "MIX C･G DES")
            nvcKigoCD.Add("A34", "MIX C･G SD")
            nvcKigoCD.Add("A40", "MIX C･F")
            nvcKigoCD.Add("A41", "MIX C･F DSN")
            nvcKigoCD.Add("B00", "(D)")
            nvcKigoCD.Add("B01", "(D) DSN")
            nvcKigoCD.Add("B03", "(D) DES")
            nvcKigoCD.Add("B04", "(D) SD")
            nvcKigoCD.Add("C00", "(A)")
            nvcKigoCD.Add("C01", "(A) DSN")
            nvcKigoCD.Add("C03", "(A) DES")
            nvcKigoCD.Add("C04", "(A) SD")
            nvcKigoCD.Add("D00", "(S)")
            nvcKigoCD.Add("D01", "(S) DSN")
            nvcKigoCD.Add("D03", "(S) DES")
            ' E00, G00, H00, I00, J00, K00, L00 and M00 all have empty English text although their
            ' kanji names differ. GfnGetEuropeName_KyosoKigo returns an empty string for each.
            nvcKigoCD.Add("E00", "")
            nvcKigoCD.Add("E01", "DSN")
            nvcKigoCD.Add("E03", "DES")
            nvcKigoCD.Add("F00", "(A)(S)")
            nvcKigoCD.Add("F01", "(A)(S) DSN")
            nvcKigoCD.Add("F03", "(A)(S) DES")
            nvcKigoCD.Add("F04", "(A)(S) SD")
            nvcKigoCD.Add("G00", "")
            nvcKigoCD.Add("G01", "DSN")
            nvcKigoCD.Add("G03", "DES")
            nvcKigoCD.Add("H00", "")
            nvcKigoCD.Add("H01", "DSN")
            nvcKigoCD.Add("I00", "")
            nvcKigoCD.Add("I01", "DSN")
            nvcKigoCD.Add("I03", "DES")
            nvcKigoCD.Add("J00", "")
            nvcKigoCD.Add("J01", "DSN")
            nvcKigoCD.Add("K00", "")
            nvcKigoCD.Add("K01", "DSN")
            nvcKigoCD.Add("K03", "DES")
            nvcKigoCD.Add("L00", "")
            nvcKigoCD.Add("L01", "DSN")
            nvcKigoCD.Add("L03", "DES")
            nvcKigoCD.Add("M00", "")
            nvcKigoCD.Add("M01", "DSN")
            nvcKigoCD.Add("M03", "DES")
            nvcKigoCD.Add("M04", "SD")
            nvcKigoCD.Add("N00", "INT")
            nvcKigoCD.Add("N01", "INT DSN")
            nvcKigoCD.Add("N03", "INT DES")
            nvcKigoCD.Add("N04", "INT SD")
            nvcKigoCD.Add("N20", "INT F&M")
            nvcKigoCD.Add("N21", "INT F&M DSN")
            nvcKigoCD.Add("N23", "INT F&M DES")
            nvcKigoCD.Add("N24", "INT F&M SD")
            nvcKigoCD.Add("N30", "INT C･G")
            nvcKigoCD.Add("N31", "INT C･G DSN")
            nvcKigoCD.Add("N40", "INT C･F")
            nvcKigoCD.Add("N41", "INT C･F DSN")
            nvcKigoCD.Add("N44", "INT C･F SD")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks of six codes: 0 Japanese and 1 English. Codes 001 to 099 are not stored; the
    ''' getters build their names instead.
    ''' </summary>
    Public Sub GsbCreateData_JyokenCD()
        '競走条件コード(5分類)
        If nvcJyokenCD Is Nothing Then
            ' Some Japanese names are padded with trailing spaces, such as "1億円以下  " for 100 and
            ' "新馬   " for 701. The padding reaches callers unchanged.
            nvcJyokenCD = New NameValueCollection
            nvcJyokenCD.Add("000", "")
            nvcJyokenCD.Add("100", "1億円以下  ")
            nvcJyokenCD.Add("701", "新馬   ")
            nvcJyokenCD.Add("702", "未出走 ")
            nvcJyokenCD.Add("703", "未勝利")
            nvcJyokenCD.Add("999", "オープン")
            nvcJyokenCD.Add("000", "")
            ' The stored English text contains a doubled ampersand, and the names built in
            ' GfnGetEuropeName_KyosoJoken use the same doubled form, so stored and built names
            ' look alike.
            nvcJyokenCD.Add("100", "100,000,000 && LESS")
            nvcJyokenCD.Add("701", "NEWCOMER")
            nvcJyokenCD.Add("702", "UNRACED")
            nvcJyokenCD.Add("703", "MAIDEN")
            nvcJyokenCD.Add("999", "OPEN")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 Japanese and 1 English.
    ''' </summary>
    Public Sub GsbCreateData_JyuryoCD()
        '重量種別コード
        If nvcJyuryoCD Is Nothing Then
            ' Worked example: GfnGetName_JuryoShubetsu("1") returns ハンデ and
            ' GfnGetEuropeName_JuryoShubetsu("1") returns HANDICAP. Keys are single digits, so
            ' "01" is not found.
            nvcJyuryoCD = New NameValueCollection
            nvcJyuryoCD.Add("0", "")
            nvcJyuryoCD.Add("1", "ハンデ")
            nvcJyuryoCD.Add("2", "別定")
            nvcJyuryoCD.Add("3", "馬齢")
            nvcJyuryoCD.Add("4", "定量")
            nvcJyuryoCD.Add("0", "")
            nvcJyuryoCD.Add("1", "HANDICAP")
            nvcJyuryoCD.Add("2", "SPECIAL WEIGHT")
            nvcJyuryoCD.Add("3", "WEIGHT FOR AGE")
            nvcJyuryoCD.Add("4", "SPECIAL WEIGHT")
        End If
    End Sub

    ''' <summary>
    ''' Four blocks: 0 full description, 1 short form read by Ryaku6, 2 English, 3 surface only read
    ''' by Ryaku3.
    ''' </summary>
    Public Sub GsbCreateData_TrackCD()
        'トラックコード
        If nvcTrackCD Is Nothing Then
            nvcTrackCD = New NameValueCollection
            'トラック名称
            nvcTrackCD.Add("00", "")
            ' The full names mix full-width and half-width spaces, sometimes in the same entry.
            ' Splitting on one kind of space does not separate the words reliably.
            nvcTrackCD.Add("10", "平地　芝 　直線")
            nvcTrackCD.Add("11", "平地　芝 　左回り")
            nvcTrackCD.Add("12", "平地　芝  左回り  外回り")
            nvcTrackCD.Add("13", "平地　芝  左回り  内－外回り")
            nvcTrackCD.Add("14", "平地　芝  左回り  外－内回り")
            nvcTrackCD.Add("15", "平地　芝  左回り  内２周")
            nvcTrackCD.Add("16", "平地　芝  左回り  外２周")
            nvcTrackCD.Add("17", "平地　芝  右回り")
            nvcTrackCD.Add("18", "平地　芝  右回り  外回り")
            nvcTrackCD.Add("19", "平地　芝  右回り  内－外回り")
            nvcTrackCD.Add("20", "平地　芝  右回り  外－内回り")
            nvcTrackCD.Add("21", "平地　芝  右回り  内２周")
            nvcTrackCD.Add("22", "平地　芝  右回り  外２周")
            nvcTrackCD.Add("23", "平地　ダート  左回り ")
            nvcTrackCD.Add("24", "平地　ダート  右回り")
            nvcTrackCD.Add("25", "平地　ダート　左回り　内回り")
            nvcTrackCD.Add("26", "平地　ダート　右回り　外回り")
            nvcTrackCD.Add("27", "平地　サンド　左回り")
            nvcTrackCD.Add("28", "平地　サンド　右回り")
            nvcTrackCD.Add("29", "平地　ダート  直線")
            nvcTrackCD.Add("51", "障害　芝  襷")
            nvcTrackCD.Add("52", "障害　芝　ダート")
            nvcTrackCD.Add("53", "障害　芝・左")
            nvcTrackCD.Add("54", "障害　芝")
            nvcTrackCD.Add("55", "障害　芝  外回り")
            nvcTrackCD.Add("56", "障害　芝  外－内回り ")
            nvcTrackCD.Add("57", "障害　芝  内－外回り")
            nvcTrackCD.Add("58", "障害　芝  内２周以上")
            nvcTrackCD.Add("59", "障害　芝  外２周以上")
            '略称
            nvcTrackCD.Add("00", "")
            nvcTrackCD.Add("10", "芝・直")
            nvcTrackCD.Add("11", "芝・左")
            nvcTrackCD.Add("12", "芝・左外")
            nvcTrackCD.Add("13", "芝・左内→外")
            nvcTrackCD.Add("14", "芝・左外→内")
            nvcTrackCD.Add("15", "芝・左内２周")
            nvcTrackCD.Add("16", "芝・左外２周")
            nvcTrackCD.Add("17", "芝・右")
            nvcTrackCD.Add("18", "芝・右外")
            nvcTrackCD.Add("19", "芝・右内→外")
            nvcTrackCD.Add("20", "芝・右外→内")
            nvcTrackCD.Add("21", "芝・右内２周")
            nvcTrackCD.Add("22", "芝・右外２周")
            nvcTrackCD.Add("23", "ダート・左")
            nvcTrackCD.Add("24", "ダート・右")
            nvcTrackCD.Add("25", "ダート・左内")
            nvcTrackCD.Add("26", "ダート・右外")
            nvcTrackCD.Add("27", "サンド・左")
            nvcTrackCD.Add("28", "サンド・右")
            nvcTrackCD.Add("29", "ダート・直")
            nvcTrackCD.Add("51", "芝・襷")
            nvcTrackCD.Add("52", "芝→ダート")                         '芝コースダート施行
            nvcTrackCD.Add("53", "芝・左")
            nvcTrackCD.Add("54", "芝")
            nvcTrackCD.Add("55", "芝・外")
            nvcTrackCD.Add("56", "芝・外→内")
            nvcTrackCD.Add("57", "芝・内→外")
            nvcTrackCD.Add("58", "芝・内２周")
            nvcTrackCD.Add("59", "芝・外２周")
            '英字
            nvcTrackCD.Add("00", "")
            ' In the English block, only codes 10 and 29 add Str. and code 52 gives Turf→Dirt.
            ' Every other turf code gives plain Turf, so this block loses the direction and layout
            ' detail.
            nvcTrackCD.Add("10", "Turf Str.")
            nvcTrackCD.Add("11", "Turf")
            nvcTrackCD.Add("12", "Turf")
            nvcTrackCD.Add("13", "Turf")
            nvcTrackCD.Add("14", "Turf")
            nvcTrackCD.Add("15", "Turf")
            nvcTrackCD.Add("16", "Turf")
            nvcTrackCD.Add("17", "Turf")
            nvcTrackCD.Add("18", "Turf")
            nvcTrackCD.Add("19", "Turf")
            nvcTrackCD.Add("20", "Turf")
            nvcTrackCD.Add("21", "Turf")
            nvcTrackCD.Add("22", "Turf")
            nvcTrackCD.Add("23", "Dirt")
            nvcTrackCD.Add("24", "Dirt")
            nvcTrackCD.Add("25", "Dirt")
            nvcTrackCD.Add("26", "Dirt")
            nvcTrackCD.Add("27", "Sand")
            nvcTrackCD.Add("28", "Sand")
            nvcTrackCD.Add("29", "Dirt Str.")
            nvcTrackCD.Add("51", "Turf")
            nvcTrackCD.Add("52", "Turf→Dirt")
            nvcTrackCD.Add("53", "Turf")
            nvcTrackCD.Add("54", "Turf")
            nvcTrackCD.Add("55", "Turf")
            nvcTrackCD.Add("56", "Turf")
            nvcTrackCD.Add("57", "Turf")
            nvcTrackCD.Add("58", "Turf")
            nvcTrackCD.Add("59", "Turf")
            '馬場名称
            nvcTrackCD.Add("00", "")
            ' In the surface-only block, code 52 gives the shortened 芝→ダ, while index 1 gives the
            ' longer 芝→ダート.
            nvcTrackCD.Add("10", "芝")
            nvcTrackCD.Add("11", "芝")
            nvcTrackCD.Add("12", "芝")
            nvcTrackCD.Add("13", "芝")
            nvcTrackCD.Add("14", "芝")
            nvcTrackCD.Add("15", "芝")
            nvcTrackCD.Add("16", "芝")
            nvcTrackCD.Add("17", "芝")
            nvcTrackCD.Add("18", "芝")
            nvcTrackCD.Add("19", "芝")
            nvcTrackCD.Add("20", "芝")
            nvcTrackCD.Add("21", "芝")
            nvcTrackCD.Add("22", "芝")
            nvcTrackCD.Add("23", "ダート")
            nvcTrackCD.Add("24", "ダート")
            nvcTrackCD.Add("25", "ダート")
            nvcTrackCD.Add("26", "ダート")
            nvcTrackCD.Add("27", "サンド")
            nvcTrackCD.Add("28", "サンド")
            nvcTrackCD.Add("29", "ダート")
            nvcTrackCD.Add("51", "芝")
            nvcTrackCD.Add("52", "芝→ダ")
            nvcTrackCD.Add("53", "芝")
            nvcTrackCD.Add("54", "芝")
            nvcTrackCD.Add("55", "芝")
            nvcTrackCD.Add("56", "芝")
            nvcTrackCD.Add("57", "芝")
            nvcTrackCD.Add("58", "芝")
            nvcTrackCD.Add("59", "芝")
        End If
    End Sub

    ''' <summary>
    ''' Three blocks: 0 Japanese, 1 English for turf, 2 English for dirt. The caller picks the turf
    ''' or dirt getter from the track surface.
    ''' </summary>
    Public Sub GsbCreateData_BabaCD()
        '馬場状態コード
        If nvcBabaCD Is Nothing Then
            ' Worked example: code "1" gives 良 at index 0, Good to Firm at index 1 and Standard at
            ' index 2.
            nvcBabaCD = New NameValueCollection
            'レース馬場状態名称
            '馬場状態コード
            'コード　名　　称
            '1     :良
            '2     :稍重
            '3     :重
            '4     :不良
            nvcBabaCD.Add("0", "")
            nvcBabaCD.Add("1", "良")
            nvcBabaCD.Add("2", "稍重")
            nvcBabaCD.Add("3", "重")
            nvcBabaCD.Add("4", "不良")
            nvcBabaCD.Add("0", "")
            ' The turf and dirt English blocks agree only for code 2 (Good). Codes 1, 3 and 4
            ' differ, so picking the wrong getter for the surface changes the result.
            nvcBabaCD.Add("1", "Good to Firm")
            nvcBabaCD.Add("2", "Good")
            nvcBabaCD.Add("3", "Yielding")
            nvcBabaCD.Add("4", "Soft")
            nvcBabaCD.Add("0", "")
            nvcBabaCD.Add("1", "Standard")
            nvcBabaCD.Add("2", "Good")
            nvcBabaCD.Add("3", "Muddy")
            nvcBabaCD.Add("4", "Sloppy")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 Japanese and 1 English.
    ''' </summary>
    Public Sub GsbCreateData_TenkoCD()
        '天候コード
        If nvcTenkoCD Is Nothing Then
            ' Keys are "0" to "6". For example, "4" gives 小雨 at index 0 and Drizzle at index 1.
            nvcTenkoCD = New NameValueCollection
            'レース天候名称 
            '天候コード 
            'コード  名　　称
            '1     :晴
            '2     :曇
            '3     :雨
            '4     :小雨
            '5     :雪
            '6     :小雪
            nvcTenkoCD.Add("0", "")
            nvcTenkoCD.Add("1", "晴")
            ' The Japanese name for code 2 has a trailing space, while its English name Cloudy
            ' does not.
            nvcTenkoCD.Add("2", "曇 ")
            nvcTenkoCD.Add("3", "雨")
            nvcTenkoCD.Add("4", "小雨")
            nvcTenkoCD.Add("5", "雪")
            nvcTenkoCD.Add("6", "小雪")
            nvcTenkoCD.Add("0", "")
            nvcTenkoCD.Add("1", "Fine")
            nvcTenkoCD.Add("2", "Cloudy")
            nvcTenkoCD.Add("3", "Rainy")
            nvcTenkoCD.Add("4", "Drizzle")
            nvcTenkoCD.Add("5", "Snow")
            nvcTenkoCD.Add("6", "Light Snow")
        End If
    End Sub

    ''' <summary>
    ''' Four blocks, read at indexes 0 to 3 by GfnGetName_Ijyo, GfnGetRyaku2Name_IJyo,
    ''' GfnGetEuropeName_IJyo and GfnGetEuropeRyakuName_IJyo.
    ''' </summary>
    Public Sub GsbCreateData_IJyoCD()
        '異常区分コード
        If nvcIJyoCD Is Nothing Then
            ' Worked trace for "7": 降着 with a trailing space, then 降着, DISQUALIFIED AND PLACED and
            ' DQ&P. Codes 6 and 7 keep a trailing space in the first block only.
            nvcIJyoCD = New NameValueCollection
            'レース異常区分名称 Ⅰ
            'コード  名　　称
            '1     :出走取消
            '2     :発走除外
            '3     :競走除外
            '4     :競走中止
            '5     :失格
            '6     :落馬再騎乗
            '7     :降着
            nvcIJyoCD.Add("0", "")
            nvcIJyoCD.Add("1", "出走取消")
            nvcIJyoCD.Add("2", "発走除外")
            nvcIJyoCD.Add("3", "競走除外")
            nvcIJyoCD.Add("4", "競走中止")
            nvcIJyoCD.Add("5", "失格")
            nvcIJyoCD.Add("6", "落馬再騎乗 ")
            nvcIJyoCD.Add("7", "降着 ")
            'レース異常区分名称 Ⅱ
            'コード 名　称
            '1    :取消
            '2    :発除
            '3    :競除
            '4    :中止
            '5    :失格
            '6    :再騎
            '7    :降着
            nvcIJyoCD.Add("0", "")
            nvcIJyoCD.Add("1", "取消")
            nvcIJyoCD.Add("2", "発除")
            nvcIJyoCD.Add("3", "競除")
            nvcIJyoCD.Add("4", "中止")
            nvcIJyoCD.Add("5", "失格")
            nvcIJyoCD.Add("6", "再騎")
            nvcIJyoCD.Add("7", "降着")
            'レース異常区分名称 Ⅲ
            'コード  名　　称
            '1     :SCRATCHED
            '2     :EXCLUDED BY STARTERS
            '3     :EXCLUDED BY STEWARDS
            '4     :FALL TO FINISH
            '5     :DISQUALIFIED
            '6     :REMOUNT AFTER A CROPPER
            '7     :DISQUALIFIED AND PLACED

            nvcIJyoCD.Add("0", "")
            nvcIJyoCD.Add("1", "SCRATCHED")
            nvcIJyoCD.Add("2", "EXCLUDED BY STARTERS")
            nvcIJyoCD.Add("3", "EXCLUDED BY STEWARDS")
            nvcIJyoCD.Add("4", "FALL TO FINISH")
            nvcIJyoCD.Add("5", "DISQUALIFIED")
            nvcIJyoCD.Add("6", "REMOUNT AFTER A CROPPER")
            nvcIJyoCD.Add("7", "DISQUALIFIED AND PLACED")
            'レース異常区分名称 Ⅳ
            'コード  名　　称
            '1    :S
            '2    :ES
            '3    :ER
            '4    :FF
            '5    :DQ
            '6    :RM
            '7    :DQ&P

            nvcIJyoCD.Add("0", "")
            nvcIJyoCD.Add("1", "S")
            nvcIJyoCD.Add("2", "ES")
            nvcIJyoCD.Add("3", "ER")
            nvcIJyoCD.Add("4", "FF")
            nvcIJyoCD.Add("5", "DQ")
            nvcIJyoCD.Add("6", "RM")
            nvcIJyoCD.Add("7", "DQ&P")
        End If
    End Sub

    ''' <summary>
    ''' The keys are exactly three characters, padded with spaces: whole lengths go in the first
    ''' character and fractions in the last two. For example, " 12" is 1/2, "112" is 1 1/2 and "2  "
    ''' is 2. An unpadded code such as "2" is not found. The three blocks give 0 kanji, 1 short form
    ''' and 2 English.
    ''' </summary>
    Public Sub GsbCreateData_ChakusaCD()
        '着差コード
        If nvcChakusaCD Is Nothing Then
            ' Worked example: GfnGetName_Chakusa(" 34") returns 3/4馬身. The whole number in these
            ' names is full-width and the fraction is half-width, as in １1/2馬身.
            nvcChakusaCD = New NameValueCollection
            '着差名称（漢字）
            nvcChakusaCD.Add("   ", "")
            nvcChakusaCD.Add(" 12", "1/2馬身")
            nvcChakusaCD.Add(" 14", "1/4馬身")
            nvcChakusaCD.Add(" 34", "3/4馬身")
            nvcChakusaCD.Add("1  ", "１馬身")
            nvcChakusaCD.Add("112", "１1/2馬身")
            nvcChakusaCD.Add("114", "１1/4馬身")
            nvcChakusaCD.Add("134", "１3/4馬身")
            nvcChakusaCD.Add("2  ", "２馬身")
            nvcChakusaCD.Add("212", "２1/2馬身")
            nvcChakusaCD.Add("214", "２1/4馬身")
            nvcChakusaCD.Add("234", "２3/4馬身")
            nvcChakusaCD.Add("3  ", "３馬身")
            nvcChakusaCD.Add("312", "３1/2馬身")
            nvcChakusaCD.Add("314", "３1/4馬身")
            nvcChakusaCD.Add("334", "３3/4馬身")
            nvcChakusaCD.Add("4  ", "４馬身")
            nvcChakusaCD.Add("412", "４1/2馬身")
            nvcChakusaCD.Add("414", "４1/4馬身")
            nvcChakusaCD.Add("434", "４3/4馬身")
            nvcChakusaCD.Add("5  ", "５馬身")
            nvcChakusaCD.Add("512", "５1/2馬身")
            nvcChakusaCD.Add("514", "５1/4馬身")
            nvcChakusaCD.Add("534", "５3/4馬身")
            nvcChakusaCD.Add("6  ", "６馬身")
            nvcChakusaCD.Add("612", "６1/2馬身")
            nvcChakusaCD.Add("614", "６1/4馬身")
            nvcChakusaCD.Add("634", "６3/4馬身")
            nvcChakusaCD.Add("7  ", "７馬身")
            nvcChakusaCD.Add("712", "７1/2馬身")
            nvcChakusaCD.Add("714", "７1/4馬身")
            nvcChakusaCD.Add("734", "７3/4馬身")
            nvcChakusaCD.Add("8  ", "８馬身")
            nvcChakusaCD.Add("812", "８1/2馬身")
            nvcChakusaCD.Add("814", "８1/4馬身")
            nvcChakusaCD.Add("834", "８3/4馬身")
            nvcChakusaCD.Add("9  ", "９馬身")
            nvcChakusaCD.Add("912", "９1/2馬身")
            nvcChakusaCD.Add("914", "９1/4馬身")
            nvcChakusaCD.Add("934", "９3/4馬身")
            ' The letter codes are stored with two trailing spaces, so "K" alone misses and only
            ' "K  " or "k  " finds クビ. Z gives １０馬身, the only ten-length entry.
            nvcChakusaCD.Add("A  ", "アタマ")
            nvcChakusaCD.Add("D  ", "同着")
            nvcChakusaCD.Add("H  ", "ハナ")
            nvcChakusaCD.Add("K  ", "クビ")
            nvcChakusaCD.Add("T  ", "大差")
            nvcChakusaCD.Add("Z  ", "１０馬身")

            '着差名称（略称）
            nvcChakusaCD.Add("   ", "")
            nvcChakusaCD.Add(" 12", "1/2")
            nvcChakusaCD.Add(" 14", "1/4")
            nvcChakusaCD.Add(" 34", "3/4")
            nvcChakusaCD.Add("1  ", "１")
            nvcChakusaCD.Add("112", "１1/2")
            nvcChakusaCD.Add("114", "１1/4")
            nvcChakusaCD.Add("134", "１3/4")
            nvcChakusaCD.Add("2  ", "２")
            nvcChakusaCD.Add("212", "２1/2")
            nvcChakusaCD.Add("214", "２1/4")
            nvcChakusaCD.Add("234", "２3/4")
            nvcChakusaCD.Add("3  ", "３")
            nvcChakusaCD.Add("312", "３1/2")
            nvcChakusaCD.Add("314", "３1/4")
            nvcChakusaCD.Add("334", "３3/4")
            nvcChakusaCD.Add("4  ", "４")
            nvcChakusaCD.Add("412", "４1/2")
            nvcChakusaCD.Add("414", "４1/4")
            nvcChakusaCD.Add("434", "４3/4")
            nvcChakusaCD.Add("5  ", "５")
            nvcChakusaCD.Add("512", "５1/2")
            nvcChakusaCD.Add("514", "５1/4")
            nvcChakusaCD.Add("534", "５3/4")
            nvcChakusaCD.Add("6  ", "６")
            nvcChakusaCD.Add("612", "６1/2")
            nvcChakusaCD.Add("614", "６1/4")
            nvcChakusaCD.Add("634", "６3/4")
            nvcChakusaCD.Add("7  ", "７")
            nvcChakusaCD.Add("712", "７1/2")
            nvcChakusaCD.Add("714", "７1/4")
            nvcChakusaCD.Add("734", "７3/4")
            nvcChakusaCD.Add("8  ", "８")
            nvcChakusaCD.Add("812", "８1/2")
            nvcChakusaCD.Add("814", "８1/4")
            nvcChakusaCD.Add("834", "８3/4")
            nvcChakusaCD.Add("9  ", "９")
            nvcChakusaCD.Add("912", "９1/2")
            nvcChakusaCD.Add("914", "９1/4")
            nvcChakusaCD.Add("934", "９3/4")
            nvcChakusaCD.Add("A  ", "アタマ")
            nvcChakusaCD.Add("D  ", "同着")
            nvcChakusaCD.Add("H  ", "ハナ")
            nvcChakusaCD.Add("K  ", "クビ")
            nvcChakusaCD.Add("T  ", "大差")
            nvcChakusaCD.Add("Z  ", "１０")

            '着差名称（英字）
            nvcChakusaCD.Add("   ", "")
            nvcChakusaCD.Add(" 12", "1/2")
            nvcChakusaCD.Add(" 14", "1/4")
            nvcChakusaCD.Add(" 34", "3/4")
            ' For the numeric keys, the English block repeats the short block exactly, full-width
            ' digits included. Only the letter codes differ between indexes 1 and 2.
            nvcChakusaCD.Add("1  ", "１")
            nvcChakusaCD.Add("112", "１1/2")
            nvcChakusaCD.Add("114", "１1/4")
            nvcChakusaCD.Add("134", "１3/4")
            nvcChakusaCD.Add("2  ", "２")
            nvcChakusaCD.Add("212", "２1/2")
            nvcChakusaCD.Add("214", "２1/4")
            nvcChakusaCD.Add("234", "２3/4")
            nvcChakusaCD.Add("3  ", "３")
            nvcChakusaCD.Add("312", "３1/2")
            nvcChakusaCD.Add("314", "３1/4")
            nvcChakusaCD.Add("334", "３3/4")
            nvcChakusaCD.Add("4  ", "４")
            nvcChakusaCD.Add("412", "４1/2")
            nvcChakusaCD.Add("414", "４1/4")
            nvcChakusaCD.Add("434", "４3/4")
            nvcChakusaCD.Add("5  ", "５")
            nvcChakusaCD.Add("512", "５1/2")
            nvcChakusaCD.Add("514", "５1/4")
            nvcChakusaCD.Add("534", "５3/4")
            nvcChakusaCD.Add("6  ", "６")
            nvcChakusaCD.Add("612", "６1/2")
            nvcChakusaCD.Add("614", "６1/4")
            nvcChakusaCD.Add("634", "６3/4")
            nvcChakusaCD.Add("7  ", "７")
            nvcChakusaCD.Add("712", "７1/2")
            nvcChakusaCD.Add("714", "７1/4")
            nvcChakusaCD.Add("734", "７3/4")
            nvcChakusaCD.Add("8  ", "８")
            nvcChakusaCD.Add("812", "８1/2")
            nvcChakusaCD.Add("814", "８1/4")
            nvcChakusaCD.Add("834", "８3/4")
            nvcChakusaCD.Add("9  ", "９")
            nvcChakusaCD.Add("912", "９1/2")
            nvcChakusaCD.Add("914", "９1/4")
            nvcChakusaCD.Add("934", "９3/4")
            ' At index 2 the letter codes become HD, DH, NS, NK and DS. Z stays １０ in full-width
            ' digits, the same as the short block.
            nvcChakusaCD.Add("A  ", "HD")
            nvcChakusaCD.Add("D  ", "DH")
            nvcChakusaCD.Add("H  ", "NS")
            nvcChakusaCD.Add("K  ", "NK")
            nvcChakusaCD.Add("T  ", "DS")
            nvcChakusaCD.Add("Z  ", "１０")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 full name and 1 short name.
    ''' </summary>
    Public Sub GsbCreateData_HinsyuCD()
        '品種コード
        If nvcHinsyuCD Is Nothing Then
            ' Keys are "0" to "8". Codes 4 and 5 keep a trailing space in the full-name block
            ' only, so "5" gives "アングロアラブ " at index 0 and アア at index 1.
            nvcHinsyuCD = New NameValueCollection
            'レース品種名称 
            '品種コード(1～8)
            'コード 品種名称(Fullsize)
            '1   :サラブレッド
            '2   :サラブレッド系種
            '3   :準サラブレッド
            '4   :軽半血種
            '5   :アングロアラブ
            '6   :アラブ系種
            '7   :アラブ
            '8   :中半血種


            nvcHinsyuCD.Add("0", "")
            nvcHinsyuCD.Add("1", "サラブレッド")
            nvcHinsyuCD.Add("2", "サラブレッド系種")
            nvcHinsyuCD.Add("3", "準サラブレッド")
            nvcHinsyuCD.Add("4", "軽半血種 ")
            nvcHinsyuCD.Add("5", "アングロアラブ ")
            nvcHinsyuCD.Add("6", "アラブ系種")
            nvcHinsyuCD.Add("7", "アラブ")
            nvcHinsyuCD.Add("8", "中半血種")
            'レース品種名称 Short
            '品種コード(1～8)
            '
            'コード 品種名称(Short：４バイト)
            '1   :サラ
            '2   :サラ系
            '3   :準サラ
            '4   :軽半
            '5   :アア
            '6   :アラ系
            '7   :アラブ
            '8   :中半


            nvcHinsyuCD.Add("0", "")
            ' The short names vary in length, from two characters (サラ, アア) to three (サラ系, 準サラ).
            nvcHinsyuCD.Add("1", "サラ")
            nvcHinsyuCD.Add("2", "サラ系")
            nvcHinsyuCD.Add("3", "準サラ")
            nvcHinsyuCD.Add("4", "軽半")
            nvcHinsyuCD.Add("5", "アア")
            nvcHinsyuCD.Add("6", "アラ系")
            nvcHinsyuCD.Add("7", "アラブ")
            nvcHinsyuCD.Add("8", "中半")
        End If
    End Sub

    ''' <summary>
    ''' Four blocks: 0 long kanji, 1 C/F/G, 2 H/M/G, 3 short kanji read by GfnGetRyaku_Sex.
    ''' </summary>
    Public Sub GsbCreateData_SexCD()
        '性別コード
        If nvcSexCD Is Nothing Then
            ' Worked trace for "3": セン馬, G, G and ｾﾝ. Index 3 uses half-width ｾﾝ while codes 1 and
            ' 2 there are single full-width kanji.
            nvcSexCD = New NameValueCollection
            'レース性別名称(Long)
            'コード 性別名称
            '1     :牡馬
            '2     :牝馬
            '3     :セン馬
            nvcSexCD.Add("0", "")
            nvcSexCD.Add("1", "牡馬")
            nvcSexCD.Add("2", "牝馬")
            nvcSexCD.Add("3", "セン馬")
            'レース性別名称 ＩＩ
            '1     :C
            '2     :F
            '3     :G
            nvcSexCD.Add("0", "")
            ' Blocks 1 and 2 differ only for codes 1 and 2. Code 3 gives G in both, so the age
            ' test in GfnGetEuropeName_Sex does not change the result for that code.
            nvcSexCD.Add("1", "C")
            nvcSexCD.Add("2", "F")
            nvcSexCD.Add("3", "G")
            'レース性別名称 ＩＩＩ
            '1     :H
            '2     :M
            '3     :G
            nvcSexCD.Add("0", "")
            nvcSexCD.Add("1", "H")
            nvcSexCD.Add("2", "M")
            nvcSexCD.Add("3", "G")
            'レース性別名称ＩV
            '1 − 牡
            '2 − 牝
            '3 − ｾﾝ

            nvcSexCD.Add("0", "")
            nvcSexCD.Add("1", "牡")
            nvcSexCD.Add("2", "牝")
            nvcSexCD.Add("3", "ｾﾝ")
        End If
    End Sub

    ''' <summary>
    ''' Three blocks: 0 kanji, 1 English, 2 English abbreviation.
    ''' </summary>
    Public Sub GsbCreateData_KeiroCD()
        '毛色コード
        If nvcKeiroCD Is Nothing Then
            ' Worked example: "04" gives 黒鹿毛, dark bay and d.b. at indexes 0 to 2. Keys are two
            ' digits, so "4" is not found.
            nvcKeiroCD = New NameValueCollection
            '毛色名称
            nvcKeiroCD.Add("00", "")
            nvcKeiroCD.Add("01", "栗毛")
            nvcKeiroCD.Add("02", "栃栗毛")
            nvcKeiroCD.Add("03", "鹿毛")
            nvcKeiroCD.Add("04", "黒鹿毛")
            nvcKeiroCD.Add("05", "青鹿毛")
            nvcKeiroCD.Add("06", "青毛")
            nvcKeiroCD.Add("07", "芦毛")
            nvcKeiroCD.Add("08", "栗粕毛")
            nvcKeiroCD.Add("09", "鹿粕毛")
            nvcKeiroCD.Add("10", "青粕毛")
            nvcKeiroCD.Add("11", "白毛")

            '毛色名称（英字）
            nvcKeiroCD.Add("00", "")
            nvcKeiroCD.Add("01", "chestnut")
            nvcKeiroCD.Add("02", "dark chestnut")
            nvcKeiroCD.Add("03", "bay")
            nvcKeiroCD.Add("04", "dark bay")
            nvcKeiroCD.Add("05", "brown")
            nvcKeiroCD.Add("06", "black")
            nvcKeiroCD.Add("07", "grey")
            ' Codes 08, 09 and 10 have empty text in both English blocks. GfnGetEuropeName_Keiro
            ' and GfnGetEuropeRyaku5Name_Keiro return an empty string for them rather than the
            ' code.
            nvcKeiroCD.Add("08", "")
            nvcKeiroCD.Add("09", "")
            nvcKeiroCD.Add("10", "")
            nvcKeiroCD.Add("11", "white")

            '毛色名称（英字略称）
            nvcKeiroCD.Add("00", "")
            nvcKeiroCD.Add("01", "ch.")
            nvcKeiroCD.Add("02", "d.ch.")
            nvcKeiroCD.Add("03", "b.")
            nvcKeiroCD.Add("04", "d.b.")
            nvcKeiroCD.Add("05", "br.")
            nvcKeiroCD.Add("06", "bl.")
            nvcKeiroCD.Add("07", "g.")
            nvcKeiroCD.Add("08", "")
            nvcKeiroCD.Add("09", "")
            nvcKeiroCD.Add("10", "")
            nvcKeiroCD.Add("11", "w.")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 kanji marks and 1 English marks. The codes are not contiguous; for example,
    ''' 13, 14 and 28 to 30 are absent and come back as the raw code.
    ''' </summary>
    Public Sub GsbCreateData_UmaKigoCD()
        '馬記号コード
        If nvcUmaKigoCD Is Nothing Then
            ' Worked example: "23" gives "(父)[地] " with a trailing space at index 0 and (D)[R] at
            ' index 1. Several kanji marks carry one or two trailing spaces.
            nvcUmaKigoCD = New NameValueCollection
            '馬記号名称（漢字）
            nvcUmaKigoCD.Add("00", "")
            nvcUmaKigoCD.Add("01", "(抽)")
            nvcUmaKigoCD.Add("02", "[抽] ")
            nvcUmaKigoCD.Add("03", "(父)")
            nvcUmaKigoCD.Add("04", "(市) ")
            nvcUmaKigoCD.Add("05", "(地)")
            nvcUmaKigoCD.Add("06", "(外)")
            nvcUmaKigoCD.Add("07", "(父)(抽)")
            nvcUmaKigoCD.Add("08", "(父)(市)")
            nvcUmaKigoCD.Add("09", "(父)(地)")
            nvcUmaKigoCD.Add("10", "(市)(地)")
            nvcUmaKigoCD.Add("11", "(外)(地)")
            nvcUmaKigoCD.Add("12", "(父)(市)(地)")
            nvcUmaKigoCD.Add("15", "(招)")
            nvcUmaKigoCD.Add("16", "(招)(外)")
            nvcUmaKigoCD.Add("17", "(招)(父)")
            nvcUmaKigoCD.Add("18", "(招)(市)")
            nvcUmaKigoCD.Add("19", "(招)(父)(市)")
            nvcUmaKigoCD.Add("20", "(父)(外) ")
            nvcUmaKigoCD.Add("21", "[地] ")
            nvcUmaKigoCD.Add("22", "(外)[地] ")
            nvcUmaKigoCD.Add("23", "(父)[地] ")
            nvcUmaKigoCD.Add("24", "(市)[地] ")
            nvcUmaKigoCD.Add("25", "(父)(市)[地] ")
            nvcUmaKigoCD.Add("26", "[外] ")
            nvcUmaKigoCD.Add("27", "(父)[外]  ")
            nvcUmaKigoCD.Add("31", "(持)")
            nvcUmaKigoCD.Add("40", "(父)(外)(地)")
            nvcUmaKigoCD.Add("41", "(父)(外)[地] ")
            '馬記号名称（英字）
            nvcUmaKigoCD.Add("00", "")
            nvcUmaKigoCD.Add("01", "(S)")
            ' Codes 02, 20 and 31 have empty English text, so GfnGetEuropeName_UmaKigo returns an
            ' empty string for them even though their kanji marks are filled.
            nvcUmaKigoCD.Add("02", "")
            nvcUmaKigoCD.Add("03", "(D)")
            nvcUmaKigoCD.Add("04", "(A)")
            nvcUmaKigoCD.Add("05", "(R)")
            nvcUmaKigoCD.Add("06", "(F)")
            nvcUmaKigoCD.Add("07", "(D)(S)")
            nvcUmaKigoCD.Add("08", "(D)(A)")
            nvcUmaKigoCD.Add("09", "(D)(R)")
            nvcUmaKigoCD.Add("10", "(A)(R)")
            nvcUmaKigoCD.Add("11", "(F)(R)")
            nvcUmaKigoCD.Add("12", "(D)(A)(R)")
            nvcUmaKigoCD.Add("15", "(I)")
            nvcUmaKigoCD.Add("16", "(I)(F)")
            nvcUmaKigoCD.Add("17", "(I)(D)")
            nvcUmaKigoCD.Add("18", "(I)(A)")
            nvcUmaKigoCD.Add("19", "(I)(D)(A)")
            nvcUmaKigoCD.Add("20", "")
            nvcUmaKigoCD.Add("21", "[R]")
            nvcUmaKigoCD.Add("22", "(F)[R]")
            nvcUmaKigoCD.Add("23", "(D)[R]")
            nvcUmaKigoCD.Add("24", "(A)[R]")
            nvcUmaKigoCD.Add("25", "(D)(A)[R]")
            nvcUmaKigoCD.Add("26", "[F]")
            nvcUmaKigoCD.Add("27", "(D)[F]")
            nvcUmaKigoCD.Add("31", "")
            nvcUmaKigoCD.Add("40", "(D)(F)(R)")
            nvcUmaKigoCD.Add("41", "(D)(F)[R]")
        End If
    End Sub

    ''' <summary>
    ''' Four blocks, read at indexes 0 to 3 by GfnGetName1_Tozai, GfnGetName2_Tozai,
    ''' GfnGetName3_Tozai and GfnGetShotaiName_Tozai.
    ''' </summary>
    Public Sub GsbCreateData_TozaiCD()
        '東西所属コード
        If nvcTozaiCD Is Nothing Then
            ' Worked trace for "3": 地方招待, 招待, 地方招待 and 地方. Code 1 reads 関東, 美浦, 美浦（関東） and 美浦 in
            ' the same order.
            nvcTozaiCD = New NameValueCollection
            'レース東西所属コード 日本語名称
            'コード  名称
            '1       :関東 
            '2       :関西
            '3       :地方招待
            '4       :外国招待
            nvcTozaiCD.Add("0", "")
            nvcTozaiCD.Add("1", "関東")
            nvcTozaiCD.Add("2", "関西")
            nvcTozaiCD.Add("3", "地方招待")
            nvcTozaiCD.Add("4", "外国招待")
            '
            'レース東西所属コード　マスタマクロ用
            'コード　所属
            '1     :美浦 
            '2     :栗東
            '3　　　:招待
            '4　　　:招待
            '
            nvcTozaiCD.Add("0", "")
            ' Codes 3 and 4 both give 招待 in this block, so GfnGetName2_Tozai cannot distinguish
            ' them.
            nvcTozaiCD.Add("1", "美浦")
            nvcTozaiCD.Add("2", "栗東")
            nvcTozaiCD.Add("3", "招待")
            nvcTozaiCD.Add("4", "招待")
            '
            'レース東西所属コード　競走馬マスタ用
            'コード　所属
            '1        :美浦（関東）
            '2        :栗東（関西）
            '3      　:地方招待
            '4     　 :外国招待
            '
            nvcTozaiCD.Add("0", "")
            nvcTozaiCD.Add("1", "美浦（関東）")
            nvcTozaiCD.Add("2", "栗東（関西）")
            nvcTozaiCD.Add("3", "地方招待")
            nvcTozaiCD.Add("4", "外国招待")
            '
            'レース東西所属コード  マスタ　基本型
            'コード　所属
            '1      :美浦
            '2　　　:栗東
            '3      :地方
            '4　　 :外国
            '
            nvcTozaiCD.Add("0", "")
            nvcTozaiCD.Add("1", "美浦")
            nvcTozaiCD.Add("2", "栗東")
            nvcTozaiCD.Add("3", "地方")
            nvcTozaiCD.Add("4", "外国")
        End If
    End Sub

    ''' <summary>
    ''' A single block, so only index 0 exists for each code.
    ''' </summary>
    Public Sub GsbCreateData_SikakuCD()
        '資格コード
        If nvcSikakuCD Is Nothing Then
            ' Worked example: GfnGetName_Sikaku("1") returns 平・障 and "2" returns 平地. Any getter
            ' that asked this table for index 1 would raise the uncaught IndexOutOfRangeException.
            nvcSikakuCD = New NameValueCollection
            'コード 1 :平障
            '       2 :平地
            '       3 :障害
            '
            nvcSikakuCD.Add("0", "")
            nvcSikakuCD.Add("1", "平・障")
            nvcSikakuCD.Add("2", "平地")
            nvcSikakuCD.Add("3", "障害")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 the mark and 1 the weight reduction. Code 9 has the same 2Kg reduction as code
    ''' 2 but a different mark.
    ''' </summary>
    Public Sub GsbCreateData_MinaraiCD()
        '見習コード
        If nvcMinaraiCD Is Nothing Then
            ' Codes 5 to 8 are not stored, so both Minarai getters return them unchanged. Code 9
            ' is the only key above 4.
            nvcMinaraiCD = New NameValueCollection
            'レース見習マーク
            'この記号は当該騎手がどの位の減量であるかを示している．
            'コード 記号
            '1     :☆
            '2     :△
            '3     :▲
            '4     :★
            '9     :◇

            nvcMinaraiCD.Add("0", "")
            nvcMinaraiCD.Add("1", "☆")
            nvcMinaraiCD.Add("2", "△")
            nvcMinaraiCD.Add("3", "▲")
            nvcMinaraiCD.Add("4", "★")
            nvcMinaraiCD.Add("9", "◇")
            'レース見習マーク 減量
            'コード
            '1      :1Kg減       
            '2      :2Kg減
            '3      :3Kg減
            '4      :4Kg減
            '9      :2Kg減

            nvcMinaraiCD.Add("0", "")
            ' The reduction is stored as display text with the unit Kg and 減 attached, not as a
            ' number.
            nvcMinaraiCD.Add("1", "1Kg減")
            nvcMinaraiCD.Add("2", "2Kg減")
            nvcMinaraiCD.Add("3", "3Kg減")
            nvcMinaraiCD.Add("4", "4Kg減")
            nvcMinaraiCD.Add("9", "2Kg減")
        End If
    End Sub

    ''' <summary>
    ''' Two blocks: 0 full name and 1 one-character form.
    ''' </summary>
    Public Sub GsbCreateData_KyakushitsuKbn()
        '脚質区分コード
        If nvcKyakushitsuKbn Is Nothing Then
            ' Worked example: "3" gives 差し at index 0 and 差 at index 1. Keys are single digits.
            nvcKyakushitsuKbn = New NameValueCollection
            '区分
            '1-逃げ
            '2-先行
            '3-差し
            '4-追い込み
            nvcKyakushitsuKbn.Add("0", "")
            nvcKyakushitsuKbn.Add("1", "逃げ")
            nvcKyakushitsuKbn.Add("2", "先行")
            nvcKyakushitsuKbn.Add("3", "差し")
            nvcKyakushitsuKbn.Add("4", "追い込み")
            '１文字での省略
            nvcKyakushitsuKbn.Add("0", "")
            nvcKyakushitsuKbn.Add("1", "逃")
            nvcKyakushitsuKbn.Add("2", "先")
            nvcKyakushitsuKbn.Add("3", "差")
            nvcKyakushitsuKbn.Add("4", "追")
        End If
    End Sub

    ''' <summary>
    ''' A single block. Codes 4 and 5 share the same name, and code 0 has a non-empty name here,
    ''' unlike most other tables.
    ''' </summary>
    Public Sub GsbCreateData_OddsDataKbn()
        'オッズデータ区分
        If nvcOddsDataKbn Is Nothing Then
            ' Worked example: GfnGetName_OddsDataKbn("0") returns 削除 rather than an empty string.
            ' Codes 6 to 8 are not stored and come back raw.
            nvcOddsDataKbn = New NameValueCollection
            '０：削除
            '１：中間
            '２：前日売最終
            '３：最終
            '４：確定
            '５：確定
            '９：中止

            nvcOddsDataKbn.Add("0", "削除")
            nvcOddsDataKbn.Add("1", "中間")
            nvcOddsDataKbn.Add("2", "前日売最終")
            nvcOddsDataKbn.Add("3", "最終")
            nvcOddsDataKbn.Add("4", "確定")
            nvcOddsDataKbn.Add("5", "確定")
            nvcOddsDataKbn.Add("9", "中止")

        End If
    End Sub

    ''' <summary>
    ''' A single block holding codes 0, 1, 3 and 7 only. Any other flag value comes back as the raw
    ''' code.
    ''' </summary>
    Public Sub GsbCreateData_OddsHatsubaiFlg()
        '発売無&取り消し
        If nvcOddsHatsubaiFlg Is Nothing Then
            ' Worked example: GfnGetName_OddsHatsubaiFlg("3") returns 発売後取消, while "2" is not
            ' stored and returns "2".
            nvcOddsHatsubaiFlg = New NameValueCollection
            '０：発売なし
            '１：発売前取消
            '３：発売後取消
            '７：発売あり
            nvcOddsHatsubaiFlg.Add("0", "発売なし")
            nvcOddsHatsubaiFlg.Add("1", "発売前取消")
            nvcOddsHatsubaiFlg.Add("3", "発売後取消")
            nvcOddsHatsubaiFlg.Add("7", "発売あり")
        End If
    End Sub

    ''' <summary>
    ''' Calls every exporter only so that every table gets built; the returned DataTables are
    ''' discarded. The order does not matter because each builder only touches its own field.
    ''' </summary>
    Public Sub GsbCreateDataTable_CodeInf()
        ' Each call below first runs its matching builder and then fills and returns a table that
        ' nothing keeps. After all twenty-three calls, every field in the module is built, so
        ' every GfnGet function resolves codes instead of echoing them.
        Call GfnCreateDataTable_JyoCD()
        Call GfnCreateDataTable_Days()
        Call GfnCreateDataTable_GradeCD()
        Call GfnCreateDataTable_SyubetuCD()
        Call GfnCreateDataTable_SyubetuCDKazoe()
        Call GfnCreateDataTable_KigoCD()
        Call GfnCreateDataTable_JyokenCD()
        Call GfnCreateDataTable_JyuryoCD()
        Call GfnCreateDataTable_TrackCD()
        Call GfnCreateDataTable_BabaCD()
        Call GfnCreateDataTable_TenkoCD()
        Call GfnCreateDataTable_IJyoCD()
        Call GfnCreateDataTable_ChakusaCD()
        Call GfnCreateDataTable_HinsyuCD()
        Call GfnCreateDataTable_SexCD()
        Call GfnCreateDataTable_KeiroCD()
        Call GfnCreateDataTable_UmaKigoCD()
        Call GfnCreateDataTable_TozaiCD()
        Call GfnCreateDataTable_SikakuCD()
        Call GfnCreateDataTable_MinaraiCD()
        Call GfnCreateDataTable_KyakushitsuKbn()
        Call GfnCreateDataTable_OddsDataKbn()
        ' This last call builds nvcOddsHatsubaiFlg. A table added to the module needs both its own
        ' exporter and a call in this list before this sub builds it.
        Call GfnCreateDataTable_OddsHatsubaiFlg()
    End Sub

    ''' <summary>
    ''' Returns a new two-column table with one row per code, in order of first insertion as given
    ''' by AllKeys. Only the first name (index 0) is exported; the other blocks are not.
    ''' </summary>
    Public Function GfnCreateDataTable_JyoCD() As DataTable
        ' A new DataTable is created on each call. Rows added to or removed from it never reach
        ' nvcJyoCD, and two calls return independent tables.
        Dim Rtn As New DataTable
        ' Both columns are strings, so codes such as "00" and "A2" keep their exact text in the
        ' CODE column.
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        ' This must run before AllKeys is read, because reading AllKeys on a Nothing field throws.
        Call GsbCreateData_JyoCD()
        ' AllKeys lists each key once even though it was added seven times. The result has one row
        ' per code: 115 rows, 43 racecourse codes and 72 country codes.
        For Each key As String In nvcJyoCD.AllKeys
            ' Only index 0 is read. For example, the row for "A4" holds アメリカ, and the row for "00"
            ' holds an empty name.
            Rtn.Rows.Add(key, nvcJyoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function

    ''' <summary>
    ''' Gives nine rows, "0" to "8", with the full Japanese day name. For example, row "1" holds
    ''' 土曜日.
    ''' </summary>
    Public Function GfnCreateDataTable_Days() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_Days()
        For Each key As String In nvcDays.AllKeys
            Rtn.Rows.Add(key, nvcDays.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The first row has the single-space key with an empty name, followed by one row for each
    ''' grade letter, ten rows in all.
    ''' </summary>
    Public Function GfnCreateDataTable_GradeCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_GradeCD()
        For Each key As String In nvcGradeCD.AllKeys
            Rtn.Rows.Add(key, nvcGradeCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives eleven rows. The NAME column holds the full names at index 0, such as サラブレッド系2歳 for
    ''' "11".
    ''' </summary>
    Public Function GfnCreateDataTable_SyubetuCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData__SyubetuCD()
        For Each key As String In nvcSyubetuCD.AllKeys
            Rtn.Rows.Add(key, nvcSyubetuCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The rows carry the same codes as the plain race-type table. Only the names for 11, 12, 21
    ''' and 22 differ from it.
    ''' </summary>
    Public Function GfnCreateDataTable_SyubetuCDKazoe() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData__SyubetuCDKazoe()
        For Each key As String In nvcSyubetuCDKazoe.AllKeys
            Rtn.Rows.Add(key, nvcSyubetuCDKazoe.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The NAME column keeps the trailing spaces stored in the kanji block. The 002 and A02 rows
    ''' always show 若手騎手, because the year rule lives only in GfnGetName_KyosoKigo.
    ''' </summary>
    Public Function GfnCreateDataTable_KigoCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_KigoCD()
        For Each key As String In nvcKigoCD.AllKeys
            Rtn.Rows.Add(key, nvcKigoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Only the six stored codes appear. The class and amount names that the KyosoJoken getters
    ''' build for codes 1 to 99 have no rows here.
    ''' </summary>
    Public Function GfnCreateDataTable_JyokenCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_JyokenCD()
        For Each key As String In nvcJyokenCD.AllKeys
            Rtn.Rows.Add(key, nvcJyokenCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives five rows, "0" to "4", with the Japanese names from index 0.
    ''' </summary>
    Public Function GfnCreateDataTable_JyuryoCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_JyuryoCD()
        For Each key As String In nvcJyuryoCD.AllKeys
            Rtn.Rows.Add(key, nvcJyuryoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The NAME column holds the long descriptions from index 0, including their mixed full-width
    ''' and half-width spaces.
    ''' </summary>
    Public Function GfnCreateDataTable_TrackCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_TrackCD()
        For Each key As String In nvcTrackCD.AllKeys
            Rtn.Rows.Add(key, nvcTrackCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Only the Japanese names are exported. The separate turf and dirt English names at indexes 1
    ''' and 2 are not in the table.
    ''' </summary>
    Public Function GfnCreateDataTable_BabaCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_BabaCD()
        For Each key As String In nvcBabaCD.AllKeys
            Rtn.Rows.Add(key, nvcBabaCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives seven rows, "0" to "6". The row for "2" keeps the trailing space stored in its name.
    ''' </summary>
    Public Function GfnCreateDataTable_TenkoCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_TenkoCD()
        For Each key As String In nvcTenkoCD.AllKeys
            Rtn.Rows.Add(key, nvcTenkoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives eight rows, "0" to "7", with the long names from index 0.
    ''' </summary>
    Public Function GfnCreateDataTable_IJyoCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_IJyoCD()
        For Each key As String In nvcIJyoCD.AllKeys
            Rtn.Rows.Add(key, nvcIJyoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The CODE column keeps the space-padded three-character keys as stored, so a caller matching
    ''' against it must pad codes the same way.
    ''' </summary>
    Public Function GfnCreateDataTable_ChakusaCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_ChakusaCD()
        For Each key As String In nvcChakusaCD.AllKeys
            Rtn.Rows.Add(key, nvcChakusaCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives nine rows, "0" to "8", with the full breed names from index 0.
    ''' </summary>
    Public Function GfnCreateDataTable_HinsyuCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_HinsyuCD()
        For Each key As String In nvcHinsyuCD.AllKeys
            Rtn.Rows.Add(key, nvcHinsyuCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The NAME column holds the long kanji forms such as 牝馬. The English and short forms are not
    ''' exported.
    ''' </summary>
    Public Function GfnCreateDataTable_SexCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_SexCD()
        For Each key As String In nvcSexCD.AllKeys
            Rtn.Rows.Add(key, nvcSexCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives twelve rows, "00" to "11", with the kanji colour names.
    ''' </summary>
    Public Function GfnCreateDataTable_KeiroCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_KeiroCD()
        For Each key As String In nvcKeiroCD.AllKeys
            Rtn.Rows.Add(key, nvcKeiroCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Only the stored marks appear, so codes 13, 14 and 28 to 30 have no rows, which matches their
    ''' raw-code result in the getters.
    ''' </summary>
    Public Function GfnCreateDataTable_UmaKigoCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_UmaKigoCD()
        For Each key As String In nvcUmaKigoCD.AllKeys
            Rtn.Rows.Add(key, nvcUmaKigoCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The NAME column holds index 0, such as 関東 and 関西, not the 美浦 and 栗東 forms.
    ''' </summary>
    Public Function GfnCreateDataTable_TozaiCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_TozaiCD()
        For Each key As String In nvcTozaiCD.AllKeys
            Rtn.Rows.Add(key, nvcTozaiCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives four rows, "0" to "3". Index 0 is the only name this table has.
    ''' </summary>
    Public Function GfnCreateDataTable_SikakuCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_SikakuCD()
        For Each key As String In nvcSikakuCD.AllKeys
            Rtn.Rows.Add(key, nvcSikakuCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The NAME column holds the mark, such as ☆, not the weight reduction text.
    ''' </summary>
    Public Function GfnCreateDataTable_MinaraiCD() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_MinaraiCD()
        For Each key As String In nvcMinaraiCD.AllKeys
            Rtn.Rows.Add(key, nvcMinaraiCD.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives five rows, "0" to "4", with the full names from index 0.
    ''' </summary>
    Public Function GfnCreateDataTable_KyakushitsuKbn() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_KyakushitsuKbn()
        For Each key As String In nvcKyakushitsuKbn.AllKeys
            Rtn.Rows.Add(key, nvcKyakushitsuKbn.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' The row for "0" holds 削除, and rows "4" and "5" both hold 確定.
    ''' </summary>
    Public Function GfnCreateDataTable_OddsDataKbn() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_OddsDataKbn()
        For Each key As String In nvcOddsDataKbn.AllKeys
            Rtn.Rows.Add(key, nvcOddsDataKbn.GetValues(key)(0))
        Next

        Return Rtn
    End Function
    ''' <summary>
    ''' Gives exactly four rows, for codes 0, 1, 3 and 7.
    ''' </summary>
    Public Function GfnCreateDataTable_OddsHatsubaiFlg() As DataTable
        Dim Rtn As New DataTable
        Rtn.Columns.Add("CODE", GetType(String))
        Rtn.Columns.Add("NAME", GetType(String))
        Call GsbCreateData_OddsHatsubaiFlg()
        For Each key As String In nvcOddsHatsubaiFlg.AllKeys
            Rtn.Rows.Add(key, nvcOddsHatsubaiFlg.GetValues(key)(0))
        Next

        Return Rtn
    End Function
#Region "GfnGetName"
    ''' <summary>
    ''' Every getter below follows this pattern. GetValues returns Nothing for a code that is not
    ''' stored, and the field itself stays Nothing until its GsbCreateData_ sub has run. Both cases
    ''' end in NullReferenceException, which is caught so that the raw code comes back unchanged.
    ''' Keys match case-insensitively (the NameValueCollection default), so "a2" finds "A2". An
    ''' index past the number of names stored for a code raises IndexOutOfRangeException, which is
    ''' not caught.
    ''' </summary>
    Public Function GfnGetName_Keibajo(ByVal VstrCd As String) As String
        '競馬場名
        Try
            ' Worked example: with the table built, "05" gives 東京競馬場 and the unstored "20" gives
            ' "20". Before GsbCreateData_JyoCD runs, "05" also comes back as "05".
            GfnGetName_Keibajo = nvcJyoCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            ' A Nothing code matches no stored key, so this branch returns Nothing to the caller.
            GfnGetName_Keibajo = VstrCd
        End Try
        Return GfnGetName_Keibajo
    End Function

    Public Function GfnGetRyaku1Name_Keibajo(ByVal VstrCd As String) As String
        '競馬場名（略称１文字）
        Try
            ' Worked example: "09" gives 阪, while "C7" gives the longer 首 (ア).
            GfnGetRyaku1Name_Keibajo = nvcJyoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku1Name_Keibajo = VstrCd
        End Try
        Return GfnGetRyaku1Name_Keibajo
    End Function
    Public Function GfnGetRyaku2Name_Keibajo(ByVal VstrCd As String) As String
        '競馬場名（略称２文字）
        Try
            ' Worked example: "32" gives 岩見 and "A4" gives アメ.
            GfnGetRyaku2Name_Keibajo = nvcJyoCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetRyaku2Name_Keibajo = VstrCd
        End Try
        Return GfnGetRyaku2Name_Keibajo
    End Function
    Public Function GfnGetRyaku3Name_Keibajo(ByVal VstrCd As String) As String
        '競馬場名（略称３文字）
        Try
            ' Worked example: "49" gives 紀三寺, and "40" gives 宇都宮.
            GfnGetRyaku3Name_Keibajo = nvcJyoCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku3Name_Keibajo = VstrCd
        End Try
        Return GfnGetRyaku3Name_Keibajo
    End Function
    Public Function GfnGetEuropeName_Keibajo(ByVal VstrCd As String) As String
        '競馬場名（英字）
        Try
            ' Worked example: "44" gives OHI and "58" gives SAPPORO(NAR), while "A0" gives an
            ' empty string.
            GfnGetEuropeName_Keibajo = nvcJyoCD.GetValues(VstrCd)(4)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Keibajo = VstrCd
        End Try
        Return GfnGetEuropeName_Keibajo
    End Function

    ''' <summary>
    ''' Reads index 5, the English abbreviation block.
    ''' </summary>
    Public Function GfnGetEuropeRyaku3Name_Keibajo(ByVal VstrCd As String) As String
        '競馬場名（英字略称）
        Try
            ' Worked example: "A4" gives USA, while a racecourse code such as "01" gives an empty
            ' string.
            GfnGetEuropeRyaku3Name_Keibajo = nvcJyoCD.GetValues(VstrCd)(5)
        Catch ex As System.NullReferenceException
            GfnGetEuropeRyaku3Name_Keibajo = VstrCd
        End Try
        Return GfnGetEuropeRyaku3Name_Keibajo
    End Function

    ''' <summary>
    ''' Reads index 6, the last block, which holds names without 場.
    ''' </summary>
    Public Function GfnGetWithoutJyoName_Keibajo(ByVal VstrCd As String) As String
        '場を除く競馬場名（漢字）
        Try
            ' Worked example: "49" gives 紀三井寺, and "60" gives 新潟（地）.
            GfnGetWithoutJyoName_Keibajo = nvcJyoCD.GetValues(VstrCd)(6)
        Catch ex As System.NullReferenceException
            GfnGetWithoutJyoName_Keibajo = VstrCd
        End Try
        Return GfnGetWithoutJyoName_Keibajo
    End Function

    Public Function GfnGetName_Days(ByVal VstrCd As String) As String
        '日名称
        Try
            ' Worked example: "3" gives 祝日. "03" is not a stored key and comes back unchanged.
            GfnGetName_Days = nvcDays.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Days = VstrCd
        End Try
        Return GfnGetName_Days
    End Function
    Public Function GfnGetRyaku1Name_Days(ByVal VstrCd As String) As String
        '日名称（短縮２文字）
        Try
            ' Worked example: "4" gives 月.
            GfnGetRyaku1Name_Days = nvcDays.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku1Name_Days = VstrCd
        End Try
        Return GfnGetRyaku1Name_Days
    End Function
    Public Function GfnGetRyaku2Name_Days(ByVal VstrCd As String) As String
        '日名称（短縮３文字）
        Try
            ' Worked example: "1" gives 土曜, but "3" gives 祝日 because that entry is stored at its
            ' full length.
            GfnGetRyaku2Name_Days = nvcDays.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetRyaku2Name_Days = VstrCd
        End Try
        Return GfnGetRyaku2Name_Days
    End Function
    Public Function GfnGetRyaku3Name_Days(ByVal VstrCd As String) As String
        '日名称（短縮４文字）
        Try
            ' Worked example: "5" gives 火曜日, the same text as GfnGetName_Days.
            GfnGetRyaku3Name_Days = nvcDays.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku3Name_Days = VstrCd
        End Try
        Return GfnGetRyaku3Name_Days
    End Function
    Public Function GfnGetEuropeName_Days(ByVal VstrCd As String) As String
        '日名称（英字）
        Try
            ' Worked example: "6" gives WEDNESDAY and "3" gives NATIONAL HOLIDAY.
            GfnGetEuropeName_Days = nvcDays.GetValues(VstrCd)(4)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Days = VstrCd
        End Try
        Return GfnGetEuropeName_Days
    End Function
    Public Function GfnGetEuropeRyaku3Name_Days(ByVal VstrCd As String) As String
        '日名称（英字３文字）
        Try
            ' Worked example: "6" gives WED and "3" gives HOL.
            GfnGetEuropeRyaku3Name_Days = nvcDays.GetValues(VstrCd)(5)
        Catch ex As System.NullReferenceException
            GfnGetEuropeRyaku3Name_Days = VstrCd
        End Try
        Return GfnGetEuropeRyaku3Name_Days
    End Function

    Public Function GfnGetName_Grade(ByVal VstrCd As String) As String
        'グレード名称
        Try
            ' Worked example: "D" gives グレードのない重賞 and "L" gives L（リステッド）. "I" is not stored and
            ' comes back as "I".
            GfnGetName_Grade = nvcGradeCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Grade = VstrCd
        End Try
        Return GfnGetName_Grade
    End Function
    Public Function GfnGetRyakuName_Grade(ByVal VstrCd As String) As String
        'グレード名称（短縮）
        Try
            ' Worked example: "D" gives (重) and "F" gives J･G1 with the half-width dot.
            GfnGetRyakuName_Grade = nvcGradeCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyakuName_Grade = VstrCd
        End Try
        Return GfnGetRyakuName_Grade
    End Function

    Public Function GfnGetName_KyosoShubetsu(ByVal VstrCd As String) As String
        'レース競争種別名（漢字）
        Try
            ' Worked example: "18" gives サラブレッド系障害3歳以上 and "21" gives アラブ系2歳.
            GfnGetName_KyosoShubetsu = nvcSyubetuCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_KyosoShubetsu = VstrCd
        End Try
        Return GfnGetName_KyosoShubetsu
    End Function
    Public Function GfnGetRyaku4Name_KyosoShubetsu(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "14" gives サラ4上 and "11" gives サラ2才.
            GfnGetRyaku4Name_KyosoShubetsu = nvcSyubetuCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku4Name_KyosoShubetsu = VstrCd
        End Try
        Return GfnGetRyaku4Name_KyosoShubetsu
    End Function
    Public Function GfnGetRyaku6Name_KyosoShubetsu(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "14" gives サラ系4歳上 and "18" gives 障害3歳上.
            GfnGetRyaku6Name_KyosoShubetsu = nvcSyubetuCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetRyaku6Name_KyosoShubetsu = VstrCd
        End Try
        Return GfnGetRyaku6Name_KyosoShubetsu
    End Function
    Public Function GfnGetRyaku8Name_KyosoShubetsu(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "14" gives サラ系4歳以上 and "18" gives サラ障害3歳以上.
            GfnGetRyaku8Name_KyosoShubetsu = nvcSyubetuCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku8Name_KyosoShubetsu = VstrCd
        End Try
        Return GfnGetRyaku8Name_KyosoShubetsu
    End Function
    Public Function GfnGetEuropeName_KyosoShubetsu(ByVal VstrCd As String) As String
        'レース競争種別名（英字）
        Try
            ' Worked example: "19" gives FOUR-YEAR-OLDS & UP STEEPLE-CHASE.
            GfnGetEuropeName_KyosoShubetsu = nvcSyubetuCD.GetValues(VstrCd)(4)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_KyosoShubetsu = VstrCd
        End Try
        Return GfnGetEuropeName_KyosoShubetsu
    End Function

    Public Function GfnGetName_KyosoShubetsuKazoe(ByVal VstrCd As String) As String
        'レース競争種別名（名称）
        Try
            ' Worked example: "12" gives サラブレッド系4歳 here, against サラブレッド系3歳 from
            ' GfnGetName_KyosoShubetsu.
            GfnGetName_KyosoShubetsuKazoe = nvcSyubetuCDKazoe.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_KyosoShubetsuKazoe = VstrCd
        End Try
        Return GfnGetName_KyosoShubetsuKazoe
    End Function
    Public Function GfnGetRyaku4Name_KyosoShubetsuKazoe(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "21" gives アラ3才 here, against アラ2才 from the plain table.
            GfnGetRyaku4Name_KyosoShubetsuKazoe = nvcSyubetuCDKazoe.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku4Name_KyosoShubetsuKazoe = VstrCd
        End Try
        Return GfnGetRyaku4Name_KyosoShubetsuKazoe
    End Function
    Public Function GfnGetRyaku6Name_KyosoShubetsuKazoe(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "22" gives アラ系4歳.
            GfnGetRyaku6Name_KyosoShubetsuKazoe = nvcSyubetuCDKazoe.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetRyaku6Name_KyosoShubetsuKazoe = VstrCd
        End Try
        Return GfnGetRyaku6Name_KyosoShubetsuKazoe
    End Function
    Public Function GfnGetRyaku8Name_KyosoShubetsuKazoe(ByVal VstrCd As String) As String
        'レース競争種別名（略称）
        Try
            ' Worked example: "11" gives サラ系3歳, and "13" gives サラ系3歳以上, the same as the plain
            ' table.
            GfnGetRyaku8Name_KyosoShubetsuKazoe = nvcSyubetuCDKazoe.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku8Name_KyosoShubetsuKazoe = VstrCd
        End Try
        Return GfnGetRyaku8Name_KyosoShubetsuKazoe
    End Function
    Public Function GfnGetEuropeName_KyosoShubetsuKazoe(ByVal VstrCd As String) As String
        'レース競争種別名（英字）
        Try
            ' Worked example: "22" gives FOUR-YEAR-OLDS ANGLO-ARABS.
            GfnGetEuropeName_KyosoShubetsuKazoe = nvcSyubetuCDKazoe.GetValues(VstrCd)(4)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_KyosoShubetsuKazoe = VstrCd
        End Try
        Return GfnGetEuropeName_KyosoShubetsuKazoe
    End Function

    Public Function GfnGetName_KyosoKigo(ByVal VstrCd As String, ByVal VstrYear As String) As String
        'レース記号名（漢字）
        Try
            ' An unknown code or a Nothing code throws here, before the year check runs, so the
            ' override only applies to codes stored in the table.
            GfnGetName_KyosoKigo = nvcKigoCD.GetValues(VstrCd)(0)
            ' Stored codes ending in 2 ("002", "A02") are renamed for years before 2004. For
            ' example, ("A02", "2003") gives 見習騎手 and ("A02", "2004") gives 若手騎手.
            If VstrCd.Length = 3 Then
                ' And evaluates both sides, so VstrYear is parsed for every three-character code,
                ' not only for codes ending in 2. A year that is not numeric raises
                ' FormatException, which is not caught.
                If Right(VstrCd, 1).ToString = "2" And Integer.Parse(VstrYear) < 2004 Then
                    GfnGetName_KyosoKigo = "見習騎手"
                End If
            End If
        Catch ex As System.NullReferenceException
            GfnGetName_KyosoKigo = VstrCd
        End Try
        Return GfnGetName_KyosoKigo
    End Function
    Public Function GfnGetEuropeName_KyosoKigo(ByVal VstrCd As String) As String
        'レース記号名（英字）
        Try
            ' No year rule applies here, so "A02" gives MIX and "002" gives an empty string
            ' whatever the race year.
            GfnGetEuropeName_KyosoKigo = nvcKigoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_KyosoKigo = VstrCd
        End Try
        Return GfnGetEuropeName_KyosoKigo
    End Function

    ''' <summary>
    ''' Only the stored codes 000, 100, 701, 702, 703 and 999 resolve from the table. Every other
    ''' code reaches the Catch block, which builds names for codes 1 to 99 from the code and the
    ''' race date.
    ''' </summary>
    Public Function GfnGetName_KyosoJoken(ByVal VstrCd As String, ByVal VRaceDate As String) As String
        'レース条件名称（全体）
        Dim chkNumber As Integer
        Try
            ' A stored code returns its name with any padding kept. For example, "701" gives "新馬
            ' " and "999" gives オープン, whatever the race date.
            GfnGetName_KyosoJoken = nvcJyokenCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            ' This is the result for codes that are non-numeric or outside 1 to 99.
            GfnGetName_KyosoJoken = VstrCd
            '2019/06/01以降は 500万下→1勝クラス、1000万下→2勝クラス、1600万下→3勝クラス
            If Integer.TryParse(VstrCd, chkNumber) Then
                ' VstrCd is compared with numbers here, so the string is converted to a number
                ' first. "005" counts as 5. Codes 0, 100 and above, and negative codes keep the
                ' raw code set just before.
                If VstrCd > 0 And VstrCd < 100 Then
                    ' This is a plain string comparison of yyyymmdd dates, so it only orders
                    ' correctly for eight-digit dates: "20190531" takes the amount branch and
                    ' "20190601" takes the class branch.
                    If VRaceDate >= "20190601" Then
                        ' The cases compare strings, so codes must be three digits with zero
                        ' padding: "001" to "009" give 1勝クラス, "010" to "015" give 2勝クラス, and "016"
                        ' to "099" give 3勝クラス. An unpadded "10" sorts after "016" and falls into
                        ' the first case.
                        Select Case VstrCd
                            Case Is >= "016"
                                GfnGetName_KyosoJoken = "3勝クラス"
                            Case Is >= "010"
                                GfnGetName_KyosoJoken = "2勝クラス"
                            Case Else
                                ' Worked example for a date on or after the cutoff: "003" sorts
                                ' below "010" and reaches this branch, giving 1勝クラス.
                                GfnGetName_KyosoJoken = "1勝クラス"
                        End Select
                    Else
                        ' chkNumber drops the leading zeros before "00万円以下" is appended, so "005"
                        ' gives 500万円以下 and "016" gives 1600万円以下.
                        GfnGetName_KyosoJoken = chkNumber.ToString + "00万円以下"
                    End If
                End If
            End If
        End Try
        ' The result is one of three things: a stored name, a name built from the code, or the raw
        ' code.
        Return GfnGetName_KyosoJoken
    End Function
    ''' <summary>
    ''' Codes outside the table use the same 1 to 99 rule as the Japanese lookup, with the name
    ''' built from the number.
    ''' </summary>
    Public Function GfnGetEuropeName_KyosoJoken(ByVal VstrCd As String) As String
        'レース条件名（英字）
        Dim chkNumber As Integer
        Try
            ' Worked example: "999" gives OPEN and "100" gives the stored "100,000,000 && LESS".
            GfnGetEuropeName_KyosoJoken = nvcJyokenCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            ' This raw code is the result for codes that are non-numeric, zero, negative or 100
            ' and above and not stored. For example, "150" comes back as "150".
            GfnGetEuropeName_KyosoJoken = VstrCd
            ' TryParse accepts leading zeros, so "010" parses to 10 and is built into a name below
            ' rather than kept raw.
            If Integer.TryParse(VstrCd, chkNumber) Then
                ' As in the Japanese lookup, the string is converted to a number for these
                ' comparisons, so "005" counts as 5.
                If VstrCd > 0 And VstrCd < 100 Then
                    ' The race date is not consulted here, so codes 1 to 99 always get the amount
                    ' form: "005" gives "5,000,000 && LESS" and "016" gives "16,000,000 && LESS".
                    GfnGetEuropeName_KyosoJoken = chkNumber.ToString + ",000,000 && LESS"
                End If
            End If
        End Try
        Return GfnGetEuropeName_KyosoJoken
    End Function

    Public Function GfnGetName_JuryoShubetsu(ByVal VstrCd As String) As String
        '重量種別名（漢字）
        Try
            ' Worked example: "3" gives 馬齢 and "4" gives 定量.
            GfnGetName_JuryoShubetsu = nvcJyuryoCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_JuryoShubetsu = VstrCd
        End Try
        Return GfnGetName_JuryoShubetsu
    End Function
    Public Function GfnGetEuropeName_JuryoShubetsu(ByVal VstrCd As String) As String
        '重量種別名（英字）
        Try
            ' Worked example: "1" gives HANDICAP and "3" gives WEIGHT FOR AGE.
            GfnGetEuropeName_JuryoShubetsu = nvcJyuryoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_JuryoShubetsu = VstrCd
        End Try
        Return GfnGetEuropeName_JuryoShubetsu
    End Function

    Public Function GfnGetName_Track(ByVal VstrCd As String) As String
        '馬場トラック情報名称(漢字)
        Try
            GfnGetName_Track = nvcTrackCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Track = VstrCd
        End Try
        Return GfnGetName_Track
    End Function
    Public Function GfnGetRyaku6Name_Track(ByVal VstrCd As String) As String
        '馬場トラック情報名称（略称）
        Try
            ' Worked example: "26" gives ダート・右外 and "52" gives 芝→ダート.
            GfnGetRyaku6Name_Track = nvcTrackCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku6Name_Track = VstrCd
        End Try
        Return GfnGetRyaku6Name_Track
    End Function
    Public Function GfnGetEuropeName_Track(ByVal VstrCd As String) As String
        '馬場トラック情報名称（英字）
        Try
            ' Worked example: "29" gives Dirt Str., while "23" to "26" give plain Dirt.
            GfnGetEuropeName_Track = nvcTrackCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Track = VstrCd
        End Try
        Return GfnGetEuropeName_Track
    End Function

    Public Function GfnGetRyaku3Name_Track(ByVal VstrCd As String) As String
        '馬場名称（芝・ダート）
        Try
            ' Reads index 3, the surface-only block, so every turf layout gives the same name.
            GfnGetRyaku3Name_Track = nvcTrackCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku3Name_Track = VstrCd
        End Try
        Return GfnGetRyaku3Name_Track
    End Function
    Public Function GfnGetName_Baba(ByVal VstrCd As String) As String
        '馬場状態名称
        Try
            ' Worked example: "2" gives 稍重 and "4" gives 不良.
            GfnGetName_Baba = nvcBabaCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Baba = VstrCd
        End Try
        Return GfnGetName_Baba
    End Function
    Public Function GfnGetEuropeName_BabaShiba(ByVal VstrCd As String) As String
        '馬場状態略称（英字）留意事項：日本語の馬場（芝）の場合に、表示してください。
        Try
            ' This getter does not check the surface; it always reads the turf block. For example,
            ' "1" gives Good to Firm.
            GfnGetEuropeName_BabaShiba = nvcBabaCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_BabaShiba = VstrCd
        End Try
        Return GfnGetEuropeName_BabaShiba
    End Function
    Public Function GfnGetEuropeName_BabaDirt(ByVal VstrCd As String) As String
        '馬場状態略称（英字）留意事項：日本語の馬場（芝以外）の場合に、表示してください。
        Try
            ' This getter always reads the dirt block. For example, "1" gives Standard and "4"
            ' gives Sloppy.
            GfnGetEuropeName_BabaDirt = nvcBabaCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_BabaDirt = VstrCd
        End Try
        Return GfnGetEuropeName_BabaDirt
    End Function

    Public Function GfnGetName_Tenko(ByVal VstrCd As String) As String
        'レース天候状態名称
        Try
            ' Worked example: "2" gives 曇 with its trailing space, and "6" gives 小雪.
            GfnGetName_Tenko = nvcTenkoCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Tenko = VstrCd
        End Try
        Return GfnGetName_Tenko
    End Function
    Public Function GfnGetEuropeName_Tenko(ByVal VstrCd As String) As String
        'レース天候状態略称（英字）
        Try
            ' Worked example: "4" gives Drizzle and "6" gives Light Snow.
            GfnGetEuropeName_Tenko = nvcTenkoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Tenko = VstrCd
        End Try
        Return GfnGetEuropeName_Tenko
    End Function

    Public Function GfnGetName_Ijyo(ByVal VstrCd As String) As String
        'レース異常区分名称Ⅰ
        Try
            ' Worked example: "6" gives 落馬再騎乗 with a trailing space, and "1" gives 出走取消.
            GfnGetName_Ijyo = nvcIJyoCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Ijyo = VstrCd
        End Try
        Return GfnGetName_Ijyo
    End Function
    Public Function GfnGetRyaku2Name_IJyo(ByVal VstrCd As String) As String
        'レース異常区分名称Ⅱ（略称）
        Try
            ' Worked example: "2" gives 発除 and "6" gives 再騎.
            GfnGetRyaku2Name_IJyo = nvcIJyoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku2Name_IJyo = VstrCd
        End Try
        Return GfnGetRyaku2Name_IJyo
    End Function

    Public Function GfnGetEuropeName_IJyo(ByVal VstrCd As String) As String
        'レース異常区分名称Ⅲ（英字）
        Try
            ' Worked example: "3" gives EXCLUDED BY STEWARDS.
            GfnGetEuropeName_IJyo = nvcIJyoCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_IJyo = VstrCd
        End Try
        Return GfnGetEuropeName_IJyo
    End Function

    Public Function GfnGetEuropeRyakuName_IJyo(ByVal VstrCd As String) As String
        'レース異常区分名称Ⅳ（英字）
        Try
            ' Worked example: "7" gives DQ&P and "1" gives S.
            GfnGetEuropeRyakuName_IJyo = nvcIJyoCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetEuropeRyakuName_IJyo = VstrCd
        End Try
        Return GfnGetEuropeRyakuName_IJyo
    End Function

    Public Function GfnGetName_Chakusa(ByVal VstrCd As String) As String
        'レース着差名称（漢字）
        Dim chkNumber As Integer
        Try
            ' Worked example: " 34" gives 3/4馬身 and "A  " gives アタマ. The key must keep its padding
            ' to match.
            GfnGetName_Chakusa = nvcChakusaCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Chakusa = VstrCd
            If Integer.TryParse(VstrCd, chkNumber) Then
                If VstrCd > 0 And VstrCd < 100 Then
                    GfnGetName_Chakusa = StrConv(chkNumber.ToString, VbStrConv.Wide) + "００万円以下"
                End If
            End If
        End Try
        Return GfnGetName_Chakusa
    End Function
    Public Function GfnGetRyaku3Name_Chakusa(ByVal VstrCd As String) As String
        'レース着差名称（略称）
        Try
            ' Worked example: "K  " gives クビ and "212" gives ２1/2.
            GfnGetRyaku3Name_Chakusa = nvcChakusaCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku3Name_Chakusa = VstrCd
        End Try
        Return GfnGetRyaku3Name_Chakusa
    End Function

    Public Function GfnGetEuropeName_Chakusa(ByVal VstrCd As String) As String
        'レース着差名称（英字）
        Try
            ' Worked example: "K  " gives NK and "T  " gives DS, while numeric keys give the same
            ' full-width text as the short getter.
            GfnGetEuropeName_Chakusa = nvcChakusaCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Chakusa = VstrCd
        End Try
        Return GfnGetEuropeName_Chakusa
    End Function

    Public Function GfnGetName_Hinsyu(ByVal VstrCd As String) As String
        'レース品種名(Fullsize)
        Try
            ' Worked example: "5" gives アングロアラブ with a trailing space, and "1" gives サラブレッド.
            GfnGetName_Hinsyu = nvcHinsyuCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Hinsyu = VstrCd
        End Try
        Return GfnGetName_Hinsyu
    End Function

    Public Function GfnGetRyaku3Name_Hinsyu(ByVal VstrCd As String) As String
        '品種名称(Short：４バイト)
        Try
            ' Worked example: "5" gives アア and "2" gives サラ系.
            GfnGetRyaku3Name_Hinsyu = nvcHinsyuCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku3Name_Hinsyu = VstrCd
        End Try
        Return GfnGetRyaku3Name_Hinsyu
    End Function

    Public Function GfnGetName_Sex(ByVal VstrCd As String) As String
        '性別名称(Long)
        Try
            ' Worked example: "2" gives 牝馬 and "3" gives セン馬.
            GfnGetName_Sex = nvcSexCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Sex = VstrCd
        End Try
        Return GfnGetName_Sex
    End Function

    Public Function GfnGetEuropeName_Sex(ByVal VstrCd As String, ByVal VstrBirthDate As String) As String
        '性別名称（英字２種類）

        Dim reading_index As Integer
        ' C/F/G (block 1) up to four years old this year, H/M/G (block 2) from five.
        reading_index = If(Now.Year - CInt(Left(VstrBirthDate, 4)) <= 4, 1, 2)
        Try
            ' Age is the current year minus the first four characters of the birth date; month and
            ' day are ignored. A horse born four years before the current year reads index 1 (C,
            ' F, G), and one born five years before reads index 2 (H, M, G). If those four
            ' characters are not a number, CInt throws before the Try block is entered, so the
            ' exception reaches the caller even for an unknown code.
            GfnGetEuropeName_Sex = nvcSexCD.GetValues(VstrCd)(reading_index)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Sex = VstrCd
        End Try
        Return GfnGetEuropeName_Sex
    End Function
    Public Function GfnGetRyaku_Sex(ByVal VstrCd As String) As String
        '性別名称 ＩＶ
        Try
            ' Reads index 3, the short kanji block, not one of the English blocks.
            GfnGetRyaku_Sex = nvcSexCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetRyaku_Sex = VstrCd
        End Try
        Return GfnGetRyaku_Sex
    End Function

    Public Function GfnGetName_Keiro(ByVal VstrCd As String) As String
        '毛色名称
        Try
            ' Worked example: "02" gives 栃栗毛 and "11" gives 白毛.
            GfnGetName_Keiro = nvcKeiroCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Keiro = VstrCd
        End Try
        Return GfnGetName_Keiro
    End Function
    Public Function GfnGetEuropeName_Keiro(ByVal VstrCd As String) As String
        '毛色名称（英字）
        Try
            ' Worked example: "11" gives white, while "09" gives an empty string.
            GfnGetEuropeName_Keiro = nvcKeiroCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_Keiro = VstrCd
        End Try
        Return GfnGetEuropeName_Keiro
    End Function
    Public Function GfnGetEuropeRyaku5Name_Keiro(ByVal VstrCd As String) As String
        '毛色名称（英字略称）
        Try
            ' Worked example: "04" gives d.b. and "07" gives g.
            GfnGetEuropeRyaku5Name_Keiro = nvcKeiroCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetEuropeRyaku5Name_Keiro = VstrCd
        End Try
        Return GfnGetEuropeRyaku5Name_Keiro
    End Function

    Public Function GfnGetName_UmaKigo(ByVal VstrCd As String) As String
        '馬記号名（漢字）
        Try
            ' Worked example: "15" gives (招), while the unstored "13" comes back as "13".
            GfnGetName_UmaKigo = nvcUmaKigoCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_UmaKigo = VstrCd
        End Try
        Return GfnGetName_UmaKigo
    End Function
    Public Function GfnGetEuropeName_UmaKigo(ByVal VstrCd As String) As String
        '馬記号名（英字）
        Try
            ' Worked example: "07" gives (D)(S), while "02" gives an empty string.
            GfnGetEuropeName_UmaKigo = nvcUmaKigoCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetEuropeName_UmaKigo = VstrCd
        End Try
        Return GfnGetEuropeName_UmaKigo
    End Function

    Public Function GfnGetName1_Tozai(ByVal VstrCd As String) As String
        '東西所属名称（漢字）☆１
        Try
            ' Worked example: "4" gives 外国招待 and "1" gives 関東.
            GfnGetName1_Tozai = nvcTozaiCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName1_Tozai = VstrCd
        End Try
        Return GfnGetName1_Tozai
    End Function
    Public Function GfnGetName2_Tozai(ByVal VstrCd As String) As String
        '東西所属名称（漢字）☆２
        Try
            ' Worked example: "1" gives 美浦, and "3" and "4" both give 招待.
            GfnGetName2_Tozai = nvcTozaiCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetName2_Tozai = VstrCd
        End Try
        Return GfnGetName2_Tozai
    End Function
    Public Function GfnGetName3_Tozai(ByVal VstrCd As String) As String
        '東西所属名称（漢字）☆３
        Try
            ' Worked example: "2" gives 栗東（関西）.
            GfnGetName3_Tozai = nvcTozaiCD.GetValues(VstrCd)(2)
        Catch ex As System.NullReferenceException
            GfnGetName3_Tozai = VstrCd
        End Try
        Return GfnGetName3_Tozai
    End Function
    Public Function GfnGetShotaiName_Tozai(ByVal VstrCd As String) As String
        '東西所属名称（基本型）
        Try
            ' Worked example: "3" gives 地方 and "4" gives 外国.
            GfnGetShotaiName_Tozai = nvcTozaiCD.GetValues(VstrCd)(3)
        Catch ex As System.NullReferenceException
            GfnGetShotaiName_Tozai = VstrCd
        End Try
        Return GfnGetShotaiName_Tozai
    End Function

    Public Function GfnGetName_Sikaku(ByVal VstrCd As String) As String
        '資格名称（漢字）
        Try
            ' Worked example: "1" gives 平・障 and "3" gives 障害.
            GfnGetName_Sikaku = nvcSikakuCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_Sikaku = VstrCd
        End Try
        Return GfnGetName_Sikaku
    End Function
    Public Function GfnGetRyakuName_Minarai(ByVal VstrCd As String) As String
        '見習マーク略称
        Try
            ' Worked example: "9" gives ◇ and "1" gives ☆.
            GfnGetRyakuName_Minarai = nvcMinaraiCD.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetRyakuName_Minarai = VstrCd
        End Try
        Return GfnGetRyakuName_Minarai
    End Function
    ''' <summary>
    ''' Returns display text such as "2Kg減", not a number; callers that need the weight must parse
    ''' it.
    ''' </summary>
    Public Function GfnGetGensanChi_Minarai(ByVal VstrCd As String) As String
        '見習マーク減算値
        Try
            ' Worked example: "9" gives 2Kg減, the same text as code "2".
            GfnGetGensanChi_Minarai = nvcMinaraiCD.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetGensanChi_Minarai = VstrCd
        End Try
        Return GfnGetGensanChi_Minarai
    End Function

    Public Function GfnGetName1_KyakushitsuKbn(ByVal VstrCd As String) As String
        '脚質名称
        Try
            ' Worked example: "4" gives 追い込み and "1" gives 逃げ.
            GfnGetName1_KyakushitsuKbn = nvcKyakushitsuKbn.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName1_KyakushitsuKbn = VstrCd
        End Try
        Return GfnGetName1_KyakushitsuKbn
    End Function
    Public Function GfnGetRyaku1_KyakusitshuKbn(ByVal VstrCd As String) As String
        '略称(1文字）
        Try
            ' Worked example: "4" gives 追 and "2" gives 先.
            GfnGetRyaku1_KyakusitshuKbn = nvcKyakushitsuKbn.GetValues(VstrCd)(1)
        Catch ex As System.NullReferenceException
            GfnGetRyaku1_KyakusitshuKbn = VstrCd
        End Try
        Return GfnGetRyaku1_KyakusitshuKbn
    End Function
    Public Function GfnGetName_OddsDataKbn(ByVal VstrCd As String) As String
        'オッズデータ区分
        Try
            ' Worked example: "2" gives 前日売最終 and "9" gives 中止. The unstored "6" comes back as
            ' "6".
            GfnGetName_OddsDataKbn = nvcOddsDataKbn.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_OddsDataKbn = VstrCd
        End Try
        Return GfnGetName_OddsDataKbn
    End Function
    Public Function GfnGetName_OddsHatsubaiFlg(ByVal VstrCd As String) As String
        '発売無&取り消し
        Try
            ' Worked example: "7" gives 発売あり and "1" gives 発売前取消.
            GfnGetName_OddsHatsubaiFlg = nvcOddsHatsubaiFlg.GetValues(VstrCd)(0)
        Catch ex As System.NullReferenceException
            GfnGetName_OddsHatsubaiFlg = VstrCd
        End Try
        Return GfnGetName_OddsHatsubaiFlg
    End Function
#End Region

End Module
