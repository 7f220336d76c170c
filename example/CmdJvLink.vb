' jvlink DIALOG DBFOLDER [SECONDS] [PROPERTY=VALUE ...]: checks (or creates) the database in DBFOLDER and opens 010's
' dialog DIALOG (frmJvLinkDll, frmJvLink, frmJvLinkHanroDll, frmJvLinkSokuhouDll or frmJvWatchEvent) on it with 004's
' SID, as 004 does, after setting the dialog's other properties given (e.g. HanroStartKey=20240301); the data-service
' stand-in serves the folder its setting JVLINK_DATA_DIR names. With SECONDS, the dialog's close button is pressed
' after that time. Prints whether a download ran.
Imports System.Windows.Forms

Module CmdJvLink
    Private ReadOnly Dialogs() As String = {"frmJvLinkDll", "frmJvLink", "frmJvLinkHanroDll", "frmJvLinkSokuhouDll", "frmJvWatchEvent"}

    Function Run(args As String()) As Integer
        If args.Length < 2 OrElse Not Dialogs.Contains(args(0)) Then
            Console.Error.WriteLine("usage: Example jvlink " & String.Join("|", Dialogs) & " DBFOLDER [SECONDS] [PROPERTY=VALUE ...]")
            Return 2
        End If
        If Not JvLinkConnect.clsDbCreate.GfnDatabaseCheck(args(1)) Then Return 1
        Dim frm As Object = Activator.CreateInstance(GetType(JvLinkConnect.frmJvLinkDll).Assembly.GetType("JvLinkConnect." & args(0)))
        frm.DbPath = args(1)
        frm.JvLinkSID = "YOUR_JVLINK_SID"
        For Each setting As String In args.Skip(2).Where(Function(a) a.Contains("="))
            CallByName(frm, setting.Split("="c)(0), CallType.Let, setting.Substring(setting.IndexOf("="c) + 1))
        Next
        If args.Length > 2 AndAlso IsNumeric(args(2)) Then
            Dim timer As New Timer() With {.Interval = Math.Max(1, 1000 * CInt(args(2)))}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       For Each found As Control In CType(frm, Form).Controls.Find("btnEnd", True).Concat(CType(frm, Form).Controls.Find("btnClose", True))
                                           CType(found, Button).PerformClick()
                                       Next
                                   End Sub
            timer.Start()
        End If
        frm.ShowDialog()
        Console.WriteLine("download ran: " & frm.DownLoadExecuteResult)
        Return 0
    End Function
End Module
