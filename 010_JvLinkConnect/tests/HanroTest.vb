Imports System.Windows.Forms
Imports JvLinkConnect
Imports Xunit

''' <summary>frmJvLinkHanroDll: hill-training download into JV_HC_HANRO, and its delete patterns.</summary>
Public Class HanroTest
    Private Shared Function Hc(kettoNum As String, chokyoDate As String, haronTime4 As String) As String
        Return DialogRun.Rec(GetType(clsJV_HC_HANRO), "HC", "TresenKubun=0", "ChokyoDate=" & chokyoDate, "ChokyoTime=0600", "KettoNum=" & kettoNum, "HaronTime4=" & haronTime4)
    End Function

    Private Shared Function HanroRows() As List(Of String)
        Return DialogRun.Rows(GetType(clsJV_HC_HANRO), clsJV_HC_HANRO.gstrTNM_JvHcHanro)
    End Function

    ''' <summary>Fills the folder, runs the dialog from 2024-03-01 to 03-08 skipping 03-05..03-07, and waits until it closes.</summary>
    Private Shared Function RunHanro(run As DialogRun, Optional target As String() = Nothing) As frmJvLinkHanroDll
        ' Each file name carries a date from 20240302 to 20240310. With start 20240301, end
        ' 20240308 and a skip range of 20240305 to 20240307, only the 0302 and 0304 files are
        ' read. The 0306 file falls in the skip range and the 0310 file lies after the end.
        run.DataFile("SLOP20240302090000.txt", Hc("2019100001", "20240302", "0520"), Hc("2019100002", "20240302", "0530"))
        run.DataFile("SLOP20240304090000.txt", Hc("2019100001", "20240302", "0515"))
        run.DataFile("SLOP20240306090000.txt", Hc("2019100003", "20240306", "0540"))
        run.DataFile("SLOP20240310090000.txt", Hc("2019100004", "20240310", "0550"))
        Dim frm As New frmJvLinkHanroDll()
        frm.DbPath = run.DbDir
        frm.JvLinkSID = "UNITTEST"
        frm.HanroStartKey = "20240301"
        frm.HanroEndKey = "20240308"
        frm.HanroStartSkipKey = "20240305"
        frm.HanroEndSkipKey = "20240307"
        ' Nothing leaves the horses unfiltered, as the first test shows with all horses from the
        ' read files written. An array keeps only the listed KettoNum values.
        frm.TargetKettoNo = target
        frm.Show()
        ' The form's pending window messages are processed before the Execute click, so the click
        ' reaches a shown form.
        Application.DoEvents()
        CType(frm.Controls.Find("btnExecute", True)(0), Button).PerformClick()
        ' The download ends by closing the dialog, so disposal is the only completion signal the
        ' test can poll.
        run.WaitFor(Function() frm.IsDisposed, "the dialog closes after the download")
        Return frm
    End Function

    <Fact>
    Public Sub DownloadWritesEachHorseOnceAndSkipsFilesAfterTheEndOrInTheSkipRange()
        Using run As New DialogRun()
            Dim frm As frmJvLinkHanroDll = RunHanro(run)

            Assert.Contains("JV-Data読み込み（坂路調教）が終了しました。", run.Messages)
            Assert.True(frm.DownLoadExecuteResult)
            ' The later file's line for the same horse and time overwrote the first one.
            Dim rows As List(Of String) = HanroRows()
            ' Horse 2019100001 appears in both read files but yields one row. Horse 2019100002
            ' yields the other. The horses in the 0306 and 0310 files never reach the table.
            Assert.Equal(2, rows.Count)
            ' The searched text is the horse number followed by 0515, the time from the 0304 file,
            ' so the 0520 from the 0302 file is gone.
            Assert.Contains(rows, Function(r) r.Contains("20191000010515"))
            Assert.Contains(rows, Function(r) r.Contains("20191000020530"))
        End Using
    End Sub

    <Fact>
    Public Sub TargetHorseNumbersLimitWhatIsWritten()
        Using run As New DialogRun()
            RunHanro(run, {"2019100002"})

            Dim rows As List(Of String) = HanroRows()
            ' Of the two horses in the read files, only the one in the target array is written.
            Assert.Equal(1, rows.Count)
            Assert.Contains("2019100002", rows(0))
        End Using
    End Sub

    <Fact>
    Public Sub DeletePatternsEmptyTheTableOrLeaveIt()
        Using run As New DialogRun()
            Dim frm As New frmJvLinkHanroDll()
            Dim fill As Action = Sub()
                                     ' Rows are written straight into the table, without the
                                     ' dialog, so each delete pattern starts from the same two
                                     ' rows.
                                     Assert.True(clsDbCreate.gBriraRen.DataWrite(clsJV_HC_HANRO.gstrTNM_JvHcHanro, Hc("2019100001", "20240302", "0520") & vbCrLf, True, ""))
                                     Assert.True(clsDbCreate.gBriraRen.DataWrite(clsJV_HC_HANRO.gstrTNM_JvHcHanro, Hc("2019100002", "20240302", "0530") & vbCrLf, True, ""))
                                 End Sub
            fill()

            ' NoExecute reports success and leaves both rows.
            frm.HanroDataDeletePattern = clsDbCreate.eHanroDelPattern.NoExecute
            Assert.True(frm.GfnHanroDataDelete())
            Assert.Equal(2, HanroRows().Count)

            ' Asked first, and answered No: nothing is deleted.
            frm.HanroDelMsgShow = clsDbCreate.eHanroDelMsgType.YesNoMsg
            ' With YesNoMsg, DataDelete first asks a question, and run.Answer supplies the reply.
            frm.HanroDataDeletePattern = clsDbCreate.eHanroDelPattern.DataDelete
            run.Answer = DialogResult.No
            ' A No answer makes the call return False, and the table keeps its rows.
            Assert.False(frm.GfnHanroDataDelete())
            Assert.Equal(2, HanroRows().Count)

            run.Answer = DialogResult.Yes
            Assert.True(frm.GfnHanroDataDelete())
            Assert.Empty(HanroRows())

            fill()
            ' With None no question is asked, so the leftover Yes answer plays no part.
            frm.HanroDelMsgShow = clsDbCreate.eHanroDelMsgType.None
            frm.HanroDataDeletePattern = clsDbCreate.eHanroDelPattern.TableDelAdd
            Assert.True(frm.GfnHanroDataDelete())
            Assert.Empty(HanroRows())
            ' Refilling after TableDelAdd succeeds with two rows, so the table exists again after
            ' the delete.
            fill()
            Assert.Equal(2, HanroRows().Count)
            ' This form was never shown or run, so nothing closes it but this explicit Dispose.
            frm.Dispose()
        End Using
    End Sub
End Class
