Imports System.Windows.Forms
Imports JvLinkConnect
Imports Xunit

''' <summary>frmJvLinkSokuhouDll: real-time data by date, by race and odds, into the race, odds and change tables.</summary>
Public Class SokuhouTest
    ''' <summary>
    ''' The key reads as year 2024, month-day 0315, JyoCD 05, Kaiji 01, Nichiji 02 and RaceNum 11,
    ''' the same fields the explicit RA records below set.
    ''' </summary>
    Private Const RaceKey As String = "2024031505010211"

    ''' <summary>Shows the dialog for the mode and key, clicks Execute (answered Yes) and waits for the closing message.</summary>
    Private Shared Function RunSokuhou(run As DialogRun, mode As frmJvLinkSokuhouDll.gebgwExec, key As String) As frmJvLinkSokuhouDll
        Dim frm As New frmJvLinkSokuhouDll()
        frm.DbPath = run.DbDir
        frm.JvLinkSID = "UNITTEST"
        frm.SokuhouKubun = mode
        frm.SokuhouKey = key
        frm.Show()
        Application.DoEvents()
        CType(frm.Controls.Find("btnExecute", True)(0), Button).PerformClick()
        ' The assertions read the end report as Messages(1), so the wait needs at least two
        ' messages.
        run.WaitFor(Function() run.Messages.Count >= 2, "the closing message")
        Return frm
    End Function

    <Fact>
    Public Sub DateModeReadsEachDataKindOfTheDayThenTheOddsOfEachRace()
        Using run As New DialogRun()
            ' In date mode, each data kind file is named by a 0Bnn prefix plus the date. The 0B12
            ' file feeds the RA, SE and HR tables.
            run.DataFile("0B1220240315.txt", DialogRun.RaceRec(GetType(clsJV_RA_RACE), "RA"), DialogRun.RaceRec(GetType(clsJV_SE_RACE_UMA), "SE", "Umaban=01", "KettoNum=2019100001"), DialogRun.RaceRec(GetType(clsJV_HR_PAY), "HR"))
            ' A second RA, for race 12, comes from the 0B15 file, which brings the RA count to 2.
            run.DataFile("0B1520240315.txt", DialogRun.Rec(GetType(clsJV_RA_RACE), "RA", "Year=2024", "MonthDay=0315", "JyoCD=05", "Kaiji=01", "Nichiji=02", "RaceNum=12"))
            run.DataFile("0B1120240315.txt", DialogRun.RaceRec(GetType(clsJV_WH_BATAIJYU), "WH"))
            ' One 0B14 file carries five record kinds: WE, AV, JC, TC and CC, each going to its
            ' own table.
            run.DataFile("0B1420240315.txt", DialogRun.Rec(GetType(clsJV_WE_WEATHER), "WE", "Year=2024", "MonthDay=0315", "JyoCD=05", "HappyoTime=03151000", "HenkoID=1"),
                         DialogRun.RaceRec(GetType(clsJV_AV_INFO), "AV", "Umaban=03"), DialogRun.RaceRec(GetType(clsJV_JC_INFO), "JC", "Umaban=04"),
                         DialogRun.RaceRec(GetType(clsJV_TC_INFO), "TC"), DialogRun.RaceRec(GetType(clsJV_CC_INFO), "CC"))
            run.DataFile("0B1320240315.txt", DialogRun.RaceRec(GetType(clsJV_DM_INFO), "DM"))
            run.DataFile("0B1720240315.txt", DialogRun.RaceRec(GetType(clsJV_TM_INFO), "TM"))
            run.DataFile("0B5120240315.txt", DialogRun.Rec(GetType(clsJV_WF_INFO), "WF", "Year=2024", "MonthDay=0315"))
            ' Odds by race key: year, month-day, course and race number of each RA record.
            run.DataFile("0B30202403150511.txt", DialogRun.RaceRec(GetType(clsJV_O1_ODDS_TANFUKUWAKU), "O1"), DialogRun.RaceRec(GetType(clsJV_O2_ODDS_UMAREN), "O2"),
                         DialogRun.RaceRec(GetType(clsJV_O3_ODDS_WIDE), "O3"), DialogRun.RaceRec(GetType(clsJV_O4_ODDS_UMATAN), "O4"),
                         DialogRun.RaceRec(GetType(clsJV_O5_ODDS_SANREN), "O5"), DialogRun.RaceRec(GetType(clsJV_O6_ODDS_SANRENTAN), "O6"))
            ' This file matches the race-12 RA from the 0B15 file, so O1 rows come from two races.
            run.DataFile("0B30202403150512.txt", DialogRun.Rec(GetType(clsJV_O1_ODDS_TANFUKUWAKU), "O1", "Year=2024", "MonthDay=0315", "JyoCD=05", "Kaiji=01", "Nichiji=02", "RaceNum=12"))

            Dim frm As frmJvLinkSokuhouDll = RunSokuhou(run, frmJvLinkSokuhouDll.gebgwExec.JvDataSokuhouDate, "20240315")

            Assert.Equal("JV-Data読み込み（速報（開催日））が終了しました。", run.Messages(1))
            ' The two RA rows are one from the 0B12 file and one from the 0B15 file.
            DialogRun.AssertRows(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace, 2)
            DialogRun.AssertRows(GetType(clsJV_SE_RACE_UMA), clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma, 1)
            DialogRun.AssertRows(GetType(clsJV_HR_PAY), clsJV_HR_PAY.gstrTNM_JvHrPay, 1)
            DialogRun.AssertRows(GetType(clsJV_WH_BATAIJYU), clsJV_WH_BATAIJYU.gstrTNM_JvWhBataijyu, 1)
            DialogRun.AssertRows(GetType(clsJV_WE_WEATHER), clsJV_WE_WEATHER.gstrTNM_JvWeWeather, 1)
            DialogRun.AssertRows(GetType(clsJV_AV_INFO), clsJV_AV_INFO.gstrTNM_JvAvInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_JC_INFO), clsJV_JC_INFO.gstrTNM_JvJcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_TC_INFO), clsJV_TC_INFO.gstrTNM_JvTcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_CC_INFO), clsJV_CC_INFO.gstrTNM_JvCcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_DM_INFO), clsJV_DM_INFO.gstrTNM_JvDmInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_TM_INFO), clsJV_TM_INFO.gstrTNM_JvTmInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_WF_INFO), clsJV_WF_INFO.gstrTNM_JvWfInfo, 1)
            ' The O1 count is 2 because both races' odds files hold an O1 record. O6 appears only
            ' in the race-11 file, so it counts 1.
            DialogRun.AssertRows(GetType(clsJV_O1_ODDS_TANFUKUWAKU), clsJV_O1_ODDS_TANFUKUWAKU.gstrTNM_JvO1OddsTanFukuWaku, 2)
            DialogRun.AssertRows(GetType(clsJV_O6_ODDS_SANRENTAN), clsJV_O6_ODDS_SANRENTAN.gstrTNM_JvO6OddsSanrentan, 1)
            ' The date mode stays open; its end button closes it.
            CType(frm.Controls.Find("btnEnd", True)(0), Button).PerformClick()
            ' Clicking End in date mode disposes the form, while the other modes close by
            ' themselves.
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub RaceAndOddsModesReadTheirKindsForTheKeyAndClose()
        Using run As New DialogRun()
            ' Race mode reads the 0B12, 0B30, 0B20, 0B13 and 0B17 kinds, each named with the full
            ' 16-digit race key.
            run.DataFile("0B12" & RaceKey & ".txt", DialogRun.RaceRec(GetType(clsJV_RA_RACE), "RA"))
            run.DataFile("0B30" & RaceKey & ".txt", DialogRun.RaceRec(GetType(clsJV_O1_ODDS_TANFUKUWAKU), "O1"))
            ' One 0B20 file yields both H1 and H6 rows.
            run.DataFile("0B20" & RaceKey & ".txt", DialogRun.RaceRec(GetType(clsJV_H1_HYOSU_ZENKAKE), "H1"), DialogRun.RaceRec(GetType(clsJV_H6_HYOSU_SANRENTAN), "H6"))
            run.DataFile("0B13" & RaceKey & ".txt", DialogRun.RaceRec(GetType(clsJV_DM_INFO), "DM"))
            run.DataFile("0B17" & RaceKey & ".txt", DialogRun.RaceRec(GetType(clsJV_TM_INFO), "TM"))

            Dim frm As frmJvLinkSokuhouDll = RunSokuhou(run, frmJvLinkSokuhouDll.gebgwExec.JvDataSokuhouRace, RaceKey)
            ' Unlike date mode, the race dialog disposes itself once the closing message has been
            ' shown.
            run.WaitFor(Function() frm.IsDisposed, "the race dialog closes")

            Assert.Equal("JV-Data読み込み（速報（レース毎））が終了しました。", run.Messages(1))
            DialogRun.AssertRows(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace, 1)
            DialogRun.AssertRows(GetType(clsJV_O1_ODDS_TANFUKUWAKU), clsJV_O1_ODDS_TANFUKUWAKU.gstrTNM_JvO1OddsTanFukuWaku, 1)
            DialogRun.AssertRows(GetType(clsJV_H1_HYOSU_ZENKAKE), clsJV_H1_HYOSU_ZENKAKE.gstrTNM_JvH1HyousuZenkake, 1)
            DialogRun.AssertRows(GetType(clsJV_H6_HYOSU_SANRENTAN), clsJV_H6_HYOSU_SANRENTAN.gstrTNM_JvH6HyousuSanrentan, 1)
            DialogRun.AssertRows(GetType(clsJV_DM_INFO), clsJV_DM_INFO.gstrTNM_JvDmInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_TM_INFO), clsJV_TM_INFO.gstrTNM_JvTmInfo, 1)

            ' Odds mode reads 0B30 alone: the race file's RA of another race is not read.
            run.Messages.Clear()
            ' The odds key has 12 digits: date 20240315, JyoCD 05 and RaceNum 12.
            run.DataFile("0B30202403150512.txt", DialogRun.Rec(GetType(clsJV_O2_ODDS_UMAREN), "O2", "Year=2024", "MonthDay=0315", "JyoCD=05", "Kaiji=01", "Nichiji=02", "RaceNum=12"))
            run.DataFile("0B12202403150512.txt", DialogRun.Rec(GetType(clsJV_RA_RACE), "RA", "Year=2024", "MonthDay=0315", "JyoCD=05", "Kaiji=01", "Nichiji=02", "RaceNum=12"))
            ' The earlier tables remain, so every count below includes the race-mode rows.
            frm = RunSokuhou(run, frmJvLinkSokuhouDll.gebgwExec.JvDataSokuhouOdds, "202403150512")
            run.WaitFor(Function() frm.IsDisposed, "the odds dialog closes")

            Assert.Equal("JV-Data読み込み（速報（オッズ））が終了しました。", run.Messages(1))
            DialogRun.AssertRows(GetType(clsJV_O2_ODDS_UMAREN), clsJV_O2_ODDS_UMAREN.gstrTNM_JvO2OddsUmaren, 1)
            ' RA stays at the single race-11 row, so the 0B12 file for race 12 went unread in odds
            ' mode.
            DialogRun.AssertRows(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace, 1)
        End Using
    End Sub

    <Fact>
    Public Sub NoDataForAnyKindIsReportedAsNoData()
        Using run As New DialogRun()
            ' No data file exists in the folder, so every kind comes back empty.
            Dim frm As frmJvLinkSokuhouDll = RunSokuhou(run, frmJvLinkSokuhouDll.gebgwExec.JvDataSokuhouDate, "20240315")

            ' With nothing read, the second message is the no-data report instead of the end
            ' report.
            Assert.Equal("取り込むデータは存在しません。", run.Messages(1))
            ' The date-mode dialog stays open even with no data, so End must close it.
            CType(frm.Controls.Find("btnEnd", True)(0), Button).PerformClick()
        End Using
    End Sub
End Class
