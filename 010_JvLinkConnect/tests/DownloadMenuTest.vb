Imports System.IO
Imports System.Windows.Forms
Imports BriraRen.BriraRen
Imports JvLinkConnect
Imports Xunit

''' <summary>
''' The download menu (frmJvLinkDll) and its older sibling (frmJvLink), driven through their own
''' buttons, with the data-service stand-in serving record files made here.
''' </summary>
Public Class DownloadMenuTest
    ''' <summary>
    ''' The normal read ends with this message; most tests check it as the last message box.
    ''' </summary>
    Private Const Done As String = "JV-Data読み込み（通常）が終了しました。"

    ''' <summary>The download menu on the run's database, shown as 004 shows it.</summary>
    Private Shared Function Menu(run As DialogRun, Optional transMode As Boolean = False) As frmJvLinkDll
        ' DataTransMode stays False unless asked for; when True, the dialog starts a transfer by
        ' itself once it is shown.
        Dim frm As New frmJvLinkDll() With {.DbPath = run.DbDir, .JvLinkSID = "UNITTEST", .DataTransMode = transMode}
        frm.Show()
        ' DoEvents lets the form's Load work run before tests look up its controls.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Find(Of T As Control)(frm As Form, name As String) As T
        ' Find with True searches nested containers as well; indexing (0) throws if no control has
        ' that name.
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Clicks the button and waits until its job has ended and the buttons are back.</summary>
    Private Shared Sub Click(run As DialogRun, frm As Form, name As String)
        Find(Of Button)(frm, name).PerformClick()
        ' The end button shows "閉じる" only when no job is running, so this waits for the job to
        ' finish; the button name labels a timeout.
        run.WaitFor(Function() frm.IsDisposed OrElse Find(Of Button)(frm, "btnEnd").Text = "閉じる", name)
    End Sub

    Private Shared Function Has(cls As Type, table As String, text As String) As Boolean
        ' Contains tests the whole row text, so a match can fall in any field, such as a key, a
        ' name or a code.
        Return DialogRun.Rows(cls, table).Any(Function(r) r.Contains(text))
    End Function

    Private Shared Function RaceHas(text As String) As Boolean
        Return Has(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace, text)
    End Function

    ''' <summary>The DL_INFO row of a setup mode (1 normal, 3 setup) and data kind.</summary>
    Private Shared Function DlInfo(mode As String, kind As String) As clsDL_INFO.DL_INFO
        Dim info As New clsDL_INFO.DL_INFO
        ' Rows start with the mode and then the kind, as in "1RACE"; Single fails if there is no
        ' such row or more than one.
        info.SetData(DialogRun.Rows(GetType(clsDL_INFO), clsDL_INFO.gstrTNM_DlInfo).Single(Function(r) r.StartsWith(mode & kind)))
        Return info
    End Function

    ''' <summary>The image bytes stored under the key (after its 60 bytes).</summary>
    Private Shared Function Image(table As String, field As String, key As String) As Byte()
        Dim data As Object = New Byte(0) {}
        Assert.True(clsDbCreate.gBriraRen.DataSelect(table, 0, {clsTbCreate.GfnSetSelectFieldInfo(field, key)}, data, COMPPARE.COMP_EQU, READMODE.READ_FIRST), key)
        ' The first 60 bytes of the stored row are skipped, leaving the image bytes.
        Return CType(data, Byte()).Skip(60).ToArray()
    End Function

    Private Shared Function Ra(ParamArray more As String()) As String
        ' Rec writes the pairs into a dictionary in order, so a later pair such as "RaceNum=12" or
        ' "MakeDate=20240310" overrides the race key or the default make date.
        Return DialogRun.RaceRec(GetType(clsJV_RA_RACE), "RA", more)
    End Function

    Private Shared Function Stamp(d As Date) As String
        Return d.ToString("yyyyMMddHHmmss")
    End Function

    ''' <summary>Race, master and course records in files of three data kinds, then a normal download.</summary>
    Private Shared Sub DownloadSample(run As DialogRun)
        ' The three files are stamped three, two and one day back, so they are read in that order.
        ' The SE and BN records each add a silks pattern, and the CS record adds a course, which
        ' feed the image key tables.
        run.DataFile("RACE" & Stamp(Now.AddDays(-3)) & ".txt", Ra("Hondai=TEST KINEN"),
                     DialogRun.RaceRec(GetType(clsJV_SE_RACE_UMA), "SE", "Umaban=01", "KettoNum=2020100001", "Fukusyoku=BLUE WHITE STAR"),
                     DialogRun.RaceRec(GetType(clsJV_HR_PAY), "HR", "TorokuTosu=16"),
                     DialogRun.RaceRec(GetType(clsJV_O1_ODDS_TANFUKUWAKU), "O1", "TorokuTosu=16"))
        run.DataFile("DIFN" & Stamp(Now.AddDays(-2)) & ".txt",
                     DialogRun.Rec(GetType(clsJV_UM_UMA), "UM", "KettoNum=2020100001", "Bamei=TEST HORSE"),
                     DialogRun.Rec(GetType(clsJV_KS_KISYU), "KS", "KisyuCode=01234"),
                     DialogRun.Rec(GetType(clsJV_CH_CHOKYOSI), "CH", "ChokyosiCode=05678"),
                     DialogRun.Rec(GetType(clsJV_BN_BANUSI), "BN", "BanusiCode=123456", "Fukusyoku=RED BLACK SLEEVES"))
        run.DataFile("COMM" & Stamp(Now.AddDays(-1)) & ".txt",
                     DialogRun.Rec(GetType(clsJV_CS_COURSE), "CS", "JyoCD=05", "Kyori=2400", "TrackCD=11", "KaishuDate=20230101"))
        Using frm As frmJvLinkDll = Menu(run)
            Click(run, frm, "btnJvDataNormal")
            ' The first box is the confirmation, answered Yes by the default Answer; the second is
            ' the completion message.
            Assert.Equal({" JV-Data読み込み（通常）を実行しますか？", Done}, run.Messages)
            Click(run, frm, "btnEnd")
        End Using
        ' Clearing lets each caller's assertions count messages from zero.
        run.Messages.Clear()
    End Sub

    <Fact>
    Public Sub NormalDownloadPutsEveryRecordInItsTableAndTheImageKeysInTheirs()
        Using run As New DialogRun()
            DownloadSample(run)
            Assert.True(RaceHas("TEST KINEN"))
            Assert.True(Has(GetType(clsJV_SE_RACE_UMA), clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma, "2020100001"))
            ' The race key is Year, MonthDay, JyoCD, Kaiji, Nichiji and RaceNum run together: 2024
            ' 0315 05 01 02 11.
            Assert.True(Has(GetType(clsJV_HR_PAY), clsJV_HR_PAY.gstrTNM_JvHrPay, "2024031505010211"))
            Assert.True(Has(GetType(clsJV_O1_ODDS_TANFUKUWAKU), clsJV_O1_ODDS_TANFUKUWAKU.gstrTNM_JvO1OddsTanFukuWaku, "2024031505010211"))
            Assert.True(Has(GetType(clsJV_UM_UMA), clsJV_UM_UMA.gstrTNM_JvUmUma, "TEST HORSE"))
            Assert.True(Has(GetType(clsJV_KS_KISYU), clsJV_KS_KISYU.gstrTNM_JvKsKisyu, "01234"))
            Assert.True(Has(GetType(clsJV_CH_CHOKYOSI), clsJV_CH_CHOKYOSI.gstrTNM_JvChChokyosi, "05678"))
            Assert.True(Has(GetType(clsJV_BN_BANUSI), clsJV_BN_BANUSI.gstrTNM_JvBnBanusi, "123456"))
            ' JyoCD 05, Kyori 2400 and TrackCD 11 sit next to each other in the course row.
            Assert.True(Has(GetType(clsJV_CS_COURSE), clsJV_CS_COURSE.gstrTNM_JvCsCourse, "05240011"))
            Assert.Equal({"BLUE WHITE STAR", "RED BLACK SLEEVES"}, DialogRun.Rows(GetType(clsFUKU_IMG), clsFUKU_IMG.gstrTNM_FukuImg).Select(Function(r) r.Trim()).OrderBy(Function(r) r))
            ' The course image key is KaishuDate plus course, distance and track: 20230101 05 2400
            ' 11.
            Assert.Equal("2023010105240011", DialogRun.Rows(GetType(clsCOURSE_IMG), clsCOURSE_IMG.gstrTNM_CourseImg).Single().Trim())
            ' Race tables are divided by the decade of their year.
            Assert.True(File.Exists(Path.Combine(run.DbDir, clsJV_RA_RACE.gstrTNM_JvRaRace & "+2020.adtd")))
        End Using
    End Sub

    <Fact>
    Public Sub NormalDownloadTakesANewerRecordAndTheNextRunStartsAfterTheLastFile()
        Using run As New DialogRun()
            ' Starting at midnight keeps first plus one hour, used later, before second.
            Dim first As Date = Now.AddDays(-5).Date, second As Date = first.AddDays(1)
            run.DataFile("RACE" & Stamp(first) & ".txt", Ra("MakeDate=20240310", "Hondai=OLD"))
            ' The same race arrives three times: 0310 is stored, 0312 is newer and replaces it,
            ' and 0301 is older and is dropped, so only NEW remains.
            run.DataFile("RACE" & Stamp(second) & ".txt", Ra("MakeDate=20240312", "Hondai=NEW"), Ra("MakeDate=20240301", "Hondai=OLDEST"))
            Using frm As frmJvLinkDll = Menu(run)
                Click(run, frm, "btnJvDataNormal")
                Assert.Equal(Done, run.Messages.Last())
                ' Characters 33 to 92 of the row are taken as the title field and trimmed.
                Assert.Equal({"NEW"}, DialogRun.Rows(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace).Select(Function(r) Mid(r, 33, 60).Trim()))
                Assert.Equal(Stamp(second), DlInfo("1", "RACE").N_FromTime)

                ' A file no later than the one recorded is not read again; a later one is, and a
                ' record in it that is already stored as it is counts as read.
                run.DataFile("RACE" & Stamp(first.AddHours(1)) & ".txt", Ra("RaceNum=12"))
                ' The repeated NEW record carries the stored make date, which exercises the case
                ' of a record read but not stored again.
                run.DataFile("RACE" & Stamp(second.AddHours(1)) & ".txt", Ra("RaceNum=10"), Ra("MakeDate=20240312", "Hondai=NEW"))
                Click(run, frm, "btnJvDataNormal")
                Assert.Equal(Done, run.Messages.Last())
                Assert.False(RaceHas("2024031505010212"))
                Assert.True(RaceHas("2024031505010210"))
                Assert.Equal(Stamp(second.AddHours(1)), DlInfo("1", "RACE").N_FromTime)
                Click(run, frm, "btnEnd")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NothingToReadGivesTheNoDataMessage()
        Using run As New DialogRun(), frm As frmJvLinkDll = Menu(run)
            Click(run, frm, "btnJvDataNormal")
            Click(run, frm, "btnJvDataThisWeek")
            ' Each button gives its confirmation and then the no-data message, because the data
            ' folder is empty.
            Assert.Equal({" JV-Data読み込み（通常）を実行しますか？", "取り込むデータは存在しません。",
                          " JV-Data読み込み（今週）を実行しますか？", "取り込むデータは存在しません。"}, run.Messages)
            Click(run, frm, "btnEnd")
        End Using
    End Sub

    <Fact>
    Public Sub SetupDownloadReadsFromTheStartAndRecordsItsLastFile()
        Using run As New DialogRun(), frm As frmJvLinkDll = Menu(run)
            ' A stamp from 2001 lies before any recorded time, so reading it shows that the setup
            ' mode reads from the start rather than from N_FromTime.
            Dim fileStamp As New Date(2001, 2, 3, 4, 5, 6)
            run.DataFile("RACE" & Stamp(fileStamp) & ".txt", Ra("Hondai=OLD RACE"))
            Click(run, frm, "btnJvDataSetUp")
            Assert.Equal({" JV-Data読み込み（セットアップ）を実行しますか？", "JV-Data読み込み（セットアップ）が終了しました。"}, run.Messages)
            Assert.True(RaceHas("OLD RACE"))
            ' Setup progress goes to the mode 3 row and its S_FromTime, apart from the normal
            ' mode's N_FromTime.
            Assert.Equal(Stamp(fileStamp), DlInfo("3", "RACE").S_FromTime)
            Click(run, frm, "btnEnd")
        End Using
    End Sub

    <Fact>
    Public Sub SilksAndCourseImagesAreStoredUnderTheirKeysAndTheirFilesRemoved()
        Using run As New DialogRun()
            DownloadSample(run)
            Using frm As frmJvLinkDll = Menu(run)
                Click(run, frm, "btnJvGameFuku")
                Click(run, frm, "btnJvCourse")
                Assert.Equal({"勝負服画像を更新しますか？", "勝負服画像更新が終了しました。", "コース画像を更新しますか？", "コース画像更新が終了しました。"}, run.Messages)
                Click(run, frm, "btnEnd")
            End Using
            For Each key As String In {"BLUE WHITE STAR", "RED BLACK SLEEVES"}
                ' A bitmap starts with "BM" and a GIF with "GIF", so the first bytes show that a
                ' real image, not its key, was stored.
                Assert.Equal("BM", Text.Encoding.ASCII.GetString(Image(clsFUKU_IMG.gstrTNM_FukuImg, "Fukusyoku", key), 0, 2))
            Next
            Assert.Equal("GIF", Text.Encoding.ASCII.GetString(Image(clsCOURSE_IMG.gstrTNM_CourseImg, "Course", "2023010105240011"), 0, 3))
            ' Both image folders under the database are emptied once their files are stored.
            Assert.Empty(Directory.GetFiles(Path.Combine(run.DbDir, "FukuImg")))
            Assert.Empty(Directory.GetFiles(Path.Combine(run.DbDir, "CourseImg")))
        End Using
    End Sub

    <Fact>
    Public Sub OptimisingKeepsEveryRecord()
        Using run As New DialogRun()
            DownloadSample(run)
            Using frm As frmJvLinkDll = Menu(run)
                Click(run, frm, "btnGcCollect")
                Assert.Equal({"最適化を実行しますか？", "最適化が終了しました。"}, run.Messages)
                Click(run, frm, "btnEnd")
            End Using
            Assert.True(RaceHas("TEST KINEN"))
            Assert.True(Has(GetType(clsJV_UM_UMA), clsJV_UM_UMA.gstrTNM_JvUmUma, "TEST HORSE"))
        End Using
    End Sub

    ''' <summary>
    ''' Tables of the 4.x layout as the conversion leaves them: each moved aside under JV4X0_ and
    ''' created anew, the old race table holding a race (divided by year, as races are written).
    ''' </summary>
    Private Shared Sub OldLayoutTables(raceNum As String)
        Assert.True(clsTbCreate.GfnJraVanTableUpdate_4X0())
        ' The last argument names Year as the field that divides the race table, matching how
        ' downloads write races.
        Assert.True(clsDbCreate.gBriraRen.DataWrite(clsJV_RA_RACE.gstrTNM_BkupJvRaRace, Ra("RaceNum=" & raceNum, "Hondai=MOVED RACE") & vbCrLf, False, "Year"))
    End Sub

    <Fact>
    Public Sub TablesOfThe4xLayoutAreOfferedAndTransferredBack()
        Using run As New DialogRun()
            Using frm As frmJvLinkDll = Menu(run)
                ' With no 4.x tables left aside, the transfer button stays hidden.
                Assert.False(Find(Of Button)(frm, "btnDataTransfer").Visible)
                Click(run, frm, "btnEnd")
            End Using
            OldLayoutTables("11")
            Using frm As frmJvLinkDll = Menu(run)
                Assert.True(Find(Of Button)(frm, "btnDataTransfer").Visible)
                Click(run, frm, "btnDataTransfer")
                Assert.Equal({"データを移行しますか？", "データ移行が終了しました。"}, run.Messages)
                Click(run, frm, "btnEnd")
            End Using
            Assert.True(RaceHas("2024031505010211"))
            ' After the transfer no old-layout tables remain, so the check reports none.
            Assert.False(clsTbCreate.GfnJraVanTableTransferCheck_4X0())

            ' In transfer mode the dialog starts the transfer itself and closes when it ends.
            OldLayoutTables("12")
            Dim auto As frmJvLinkDll = Menu(run, transMode:=True)
            run.WaitFor(Function() auto.IsDisposed, "the transfer dialog closes")
            ' Skip(2) leaves out the earlier transfer's two messages.
            Assert.Equal({"データを移行しますか？", "データ移行が終了しました。"}, run.Messages.Skip(2))
            Assert.True(RaceHas("2024031505010212"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsShowAndARunningDownloadCancelsAndTheDialogCloses()
        Using run As New DialogRun(), frm As frmJvLinkDll = Menu(run)
            run.DataFile("RACE" & Stamp(Now.AddHours(-1)) & ".txt", Ra())
            Click(run, frm, "btnJvInit")
            ' The settings button shows one message box, which contains the data folder taken from
            ' the environment.
            Assert.Contains("JVLINK_DATA_DIR=" & run.DataDir, run.Messages.Single())
            ' This click is not waited on, so the next click on the end button reaches the
            ' download while it runs.
            Find(Of Button)(frm, "btnJvDataNormal").PerformClick()
            Click(run, frm, "btnEnd")
            ' The confirmation was answered Yes, then the running job reported that it was
            ' cancelled; no race row was written.
            Assert.Equal({" JV-Data読み込み（通常）を実行しますか？", "キャンセルされました。"}, run.Messages.Skip(1))
            Assert.False(RaceHas("2024"))
            ' The second click on the end button, with nothing running, closes the dialog.
            Click(run, frm, "btnEnd")
            Assert.True(frm.IsDisposed)

            ' Without a save folder the dialog warns and closes at once.
            Dim noFolder As New frmJvLinkDll() With {.DbPath = "", .JvLinkSID = "UNITTEST"}
            ' An empty DbPath makes the dialog warn and dispose itself, with no button pressed.
            noFolder.Show()
            run.WaitFor(Function() noFolder.IsDisposed, "the dialog without a save folder closes")
            Assert.Equal("保存先の指定がありません。", run.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub OlderMenuCreatesTheDatabaseDownloadsAllKindsInOneRunAndStoresImages()
        ' The "new" subfolder does not exist yet; the table-create button builds the database
        ' there.
        Using run As New DialogRun(), frm As New frmJvLink() With {.DbPath = Path.Combine(run.DbDir, "new"), .JvLinkSID = "UNITTEST"}
            run.DataFile("RACE" & Stamp(Now.AddDays(-2)) & ".txt", Ra("Hondai=TEST KINEN"),
                         DialogRun.RaceRec(GetType(clsJV_SE_RACE_UMA), "SE", "Umaban=01", "KettoNum=2020100001", "Fukusyoku=BLUE WHITE STAR"))
            ' This older menu reads the RACE, DIFF and COMM files in the same single normal run.
            run.DataFile("DIFF" & Stamp(Now.AddDays(-1)) & ".txt", DialogRun.Rec(GetType(clsJV_UM_UMA), "UM", "KettoNum=2020100001", "Bamei=TEST HORSE"))
            run.DataFile("COMM" & Stamp(Now.AddDays(-1)) & ".txt", DialogRun.Rec(GetType(clsJV_CS_COURSE), "CS", "JyoCD=05", "Kyori=2400", "TrackCD=11", "KaishuDate=20230101"))
            frm.Show()
            Click(run, frm, "btnTableCreate")
            Assert.Contains("データベース作成終了時間", Find(Of TextBox)(frm, "txtOut").Text)
            Click(run, frm, "btnJvDataNormal")
            Assert.Equal({" JV-Data読み込み（通常）を実行しますか？", Done}, run.Messages)
            Assert.Contains("全ファイル読み込み完了", Find(Of TextBox)(frm, "txtOut").Text)
            Assert.Contains("インデックスソート終了時間", Find(Of TextBox)(frm, "txtOut").Text)
            Assert.True(RaceHas("TEST KINEN"))
            Assert.True(Has(GetType(clsJV_UM_UMA), clsJV_UM_UMA.gstrTNM_JvUmUma, "TEST HORSE"))
            ' The run is recorded, so the next one finds nothing newer.
            Click(run, frm, "btnJvDataNormal")
            Assert.Equal("取り込むデータは存在しません。", run.Messages.Last())
            Click(run, frm, "btnJvGameFuku")
            Click(run, frm, "btnJvCourse")
            ' Messages run as: 0 confirm and 1 done for the read, 2 confirm and 3 no data for the
            ' repeat, then 4 and 5 for silks and 6 and 7 for courses.
            Assert.Equal({"勝負服画像更新が終了しました。", "コース画像更新が終了しました。"}, {run.Messages(5), run.Messages(7)})
            Assert.Equal("BM", Text.Encoding.ASCII.GetString(Image(clsFUKU_IMG.gstrTNM_FukuImg, "Fukusyoku", "BLUE WHITE STAR"), 0, 2))
            Assert.Equal("GIF", Text.Encoding.ASCII.GetString(Image(clsCOURSE_IMG.gstrTNM_CourseImg, "Course", "2023010105240011"), 0, 3))
            Click(run, frm, "btnEnd")
        End Using
    End Sub
End Class
