Imports System.IO
Imports System.Windows.Forms
Imports JvLinkConnect
Imports Xunit

''' <summary>frmJvWatchEvent: events from the stand-in queue real-time reads into the tables; frmWait while it receives.</summary>
Public Class WatchEventTest
    ''' <summary>
    ''' The key layout matches the race key: date, JyoCD, Kaiji, Nichiji and RaceNum.
    ''' </summary>
    Private Const Key As String = "2024031505010211"

    ''' <summary>Shows the dialog and records the events it raises for the host (title and data kind).</summary>
    Private Shared Function ShowWatch(run As DialogRun, seen As List(Of String), Optional waitForm As Boolean = False) As frmJvWatchEvent
        Dim frm As New frmJvWatchEvent()
        frm.DbPath = run.DbDir
        frm.JvLinkSID = "UNITTEST"
        ' When true, each event also raises JvRealTimeWaitFormOpenEvent, which is recorded as
        ' "open".
        frm.WaitFormShow = waitForm
        ' The handlers and Has lock the same list, so an add never overlaps a read while WaitFor
        ' polls.
        AddHandler frm.JvRealTimeEvent, Sub(sender, e, name, dataId)
                                            SyncLock seen
                                                seen.Add(name & ":" & dataId)
                                            End SyncLock
                                        End Sub
        AddHandler frm.JvRealTimeWaitFormOpenEvent, Sub(sender, e, name)
                                                        SyncLock seen
                                                            seen.Add("open")
                                                        End SyncLock
                                                    End Sub
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Has(list As List(Of String), item As String) As Boolean
        SyncLock list
            Return list.Contains(item)
        End SyncLock
    End Function

    ''' <summary>
    ''' An empty file named kind_key in the event folder, for example Weight_2024031505010211, is
    ''' what the dialog takes as one event.
    ''' </summary>
    Private Shared Sub DropEvent(run As DialogRun, name As String)
        File.WriteAllText(Path.Combine(run.EventDir, name & "_" & Key), "")
    End Sub

    <Fact>
    Public Sub EventButtonStopsAndStartsReceivingAndQueuedEventsAreReadOnStart()
        Using run As New DialogRun()
            ' Only a 0B11 file exists, so the pay event below has no data file to read.
            run.DataFile("0B11" & Key & ".txt", DialogRun.RaceRec(GetType(clsJV_WH_BATAIJYU), "WH"))
            Dim seen As New List(Of String)
            Dim frm As frmJvWatchEvent = ShowWatch(run, seen)
            Dim btnEvent As Button = CType(frm.Controls.Find("btnEvent", True)(0), Button)

            ' Load starts receiving: the button offers to stop it.
            Assert.Equal("イベント受信停止", btnEvent.Text)
            ' Receiving is started by Load, before any click.
            Assert.True(frm.JvRTOpenStatus)
            btnEvent.PerformClick()
            ' Stopping shows no message.
            Assert.Empty(run.Messages)
            Assert.Equal("イベント受信開始", btnEvent.Text)
            Assert.False(frm.JvRTOpenStatus)

            ' While stopped events are queued, not read.
            Dim queue As Hashtable = CType(GetType(frmJvWatchEvent).GetField("mhashEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Hashtable)
            ' The private mhashEvent table is read by reflection so the test can count the queued
            ' events.
            DropEvent(run, "Weight")
            DropEvent(run, "Pay")
            ' JvEvtWeightStatus turns true once the weight event arrives while stopped. The queue
            ' then holds both events.
            run.WaitFor(Function() frm.JvEvtWeightStatus AndAlso queue.Count = 2, "the weight and pay events are queued")
            ' No WH row is written while receiving is stopped.
            DialogRun.AssertRows(GetType(clsJV_WH_BATAIJYU), clsJV_WH_BATAIJYU.gstrTNM_JvWhBataijyu, 0)

            ' Starting again lets the timer read the queue, and the host hears of each kind.
            btnEvent.PerformClick()
            Assert.Equal("イベント受信停止", btnEvent.Text)
            ' Each kind reaches the host as its title and data kind. The pay event still reports
            ' 0B12 even though no 0B12 file exists here.
            run.WaitFor(Function() Has(seen, "馬体重発表通知イベント:0B11") AndAlso Has(seen, "払戻確定通知イベント:0B12"), "the weight and pay data are read")
            ' The weight status flag is cleared once the queued weight event has been read.
            Assert.False(frm.JvEvtWeightStatus)
            DialogRun.AssertRows(GetType(clsJV_WH_BATAIJYU), clsJV_WH_BATAIJYU.gstrTNM_JvWhBataijyu, 1)
            CType(frm.Controls.Find("btnClose", True)(0), Button).PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub EachEventReadsItsDataKindForItsKeyWithTheWaitForm()
        Using run As New DialogRun()
            run.DataFile("0B16" & Key & ".txt", DialogRun.Rec(GetType(clsJV_WE_WEATHER), "WE", "Year=2024", "MonthDay=0315", "JyoCD=05", "HappyoTime=03151000", "HenkoID=1"),
                         DialogRun.RaceRec(GetType(clsJV_AV_INFO), "AV", "Umaban=03"), DialogRun.RaceRec(GetType(clsJV_JC_INFO), "JC", "Umaban=04"),
                         DialogRun.RaceRec(GetType(clsJV_TC_INFO), "TC"), DialogRun.RaceRec(GetType(clsJV_CC_INFO), "CC"))
            run.DataFile("0B12" & Key & ".txt", DialogRun.RaceRec(GetType(clsJV_RA_RACE), "RA"), DialogRun.RaceRec(GetType(clsJV_HR_PAY), "HR"))
            run.DataFile("0B11" & Key & ".txt", DialogRun.RaceRec(GetType(clsJV_WH_BATAIJYU), "WH"))
            Dim seen As New List(Of String)
            Dim frm As frmJvWatchEvent = ShowWatch(run, seen, True)

            ' Each pair gives the event file name and the expected title with data kind. The five
            ' change kinds read 0B16, pay reads 0B12 and weight reads 0B11. Each event is awaited
            ' before the next is dropped, so they are handled one at a time.
            For Each ev As String() In {({"Avoid", "出走取消・競走除外通知イベント:0B16"}), ({"CourseChange", "コース変更通知イベント:0B16"}),
                                       ({"JockeyChange", "騎手変更通知イベント:0B16"}), ({"TimeChange", "発走時刻変更通知イベント:0B16"}),
                                       ({"Weather", "天候馬場状態変更通知イベント:0B16"}), ({"Pay", "払戻確定通知イベント:0B12"}),
                                       ({"Weight", "馬体重発表通知イベント:0B11"})}
                DropEvent(run, ev(0))
                run.WaitFor(Function() Has(seen, ev(1)), ev(1))
            Next

            ' Seven opens means the wait form was opened once for each of the seven events.
            Assert.Equal(7, seen.Where(Function(s) s = "open").Count())
            ' The one 0B16 file, read by the five change events, leaves one row in each of its
            ' five tables.
            DialogRun.AssertRows(GetType(clsJV_WE_WEATHER), clsJV_WE_WEATHER.gstrTNM_JvWeWeather, 1)
            DialogRun.AssertRows(GetType(clsJV_AV_INFO), clsJV_AV_INFO.gstrTNM_JvAvInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_JC_INFO), clsJV_JC_INFO.gstrTNM_JvJcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_TC_INFO), clsJV_TC_INFO.gstrTNM_JvTcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_CC_INFO), clsJV_CC_INFO.gstrTNM_JvCcInfo, 1)
            DialogRun.AssertRows(GetType(clsJV_RA_RACE), clsJV_RA_RACE.gstrTNM_JvRaRace, 1)
            DialogRun.AssertRows(GetType(clsJV_HR_PAY), clsJV_HR_PAY.gstrTNM_JvHrPay, 1)
            DialogRun.AssertRows(GetType(clsJV_WH_BATAIJYU), clsJV_WH_BATAIJYU.gstrTNM_JvWhBataijyu, 1)
            CType(frm.Controls.Find("btnClose", True)(0), Button).PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub WaitFormCancelButtonCancelsTheWorkerAndTheUserCannotCloseIt()
        ' WorkerSupportsCancellation must be true for a cancel to set CancellationPending instead
        ' of throwing.
        Using worker As New System.ComponentModel.BackgroundWorker With {.WorkerSupportsCancellation = True}, frm As New frmWait()
            frm.BackWorkerl = worker
            frm.Show()
            Application.DoEvents()
            Dim cancel As Button = CType(frm.Controls.Find("btnCancel", True)(0), Button)
            Assert.True(cancel.Visible)

            ' A close request by the user is refused, so the form stays visible.
            frm.Close()
            Assert.True(frm.Visible)
            ' Only the Cancel button both sets frm.Cancel and asks the worker to stop.
            cancel.PerformClick()
            Assert.True(frm.Cancel)
            Assert.True(worker.CancellationPending)
        End Using
    End Sub
End Class
