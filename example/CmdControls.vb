' controls YYYYMM [SECONDS]: opens a form with 005's ucMonthCalendar (month YYYYMM, days 5, 15 and 25 marked, the 1st
' current), a DRADEREXDateBox showing the era and a DRADEREXLabel that shows the day last clicked (or moved to with the
' arrow keys); after SECONDS (default 0) it closes and prints the grid (* marked, [ ] current day), the box and the label.
Imports System.Windows.Forms
Imports MiroTia

Module CmdControls
    Function Run(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: Example controls YYYYMM [SECONDS]")
            Return 2
        End If
        ' As the program does at start, so the controls' error handlers can log.
        VelraVo.Cmn.clsLog = New GalnoLio.GalnoLio()
        Dim cal As New ucMonthCalendar(args(0))
        Dim first As Date = Date.ParseExact(args(0), "yyyyMM", Nothing)
        cal.SetDays = {first.AddDays(4), first.AddDays(14), first.AddDays(24)}
        cal.MarkColor = Drawing.Color.Yellow
        cal.MarkFontColor = Drawing.Color.Red
        cal.NowDateColor = Drawing.Color.Blue
        cal.NowDateFontColor = Drawing.Color.White
        cal.NowDays = first
        Dim box As New DRADEREXDateBox() With {.Format = DateTimePickerFormat.Custom, .Top = 160, .Width = 200}
        box.CustomFormat = "ggy年M月d日"
        box.Value = first
        Dim lbl As New DRADEREXLabel() With {.Top = 190, .Width = 200}
        Dim picked As EventHandler = Sub()
                                         lbl.Text = cal.NextDays.ToString("yyyy/MM/dd")
                                         cal.NowDays = cal.NextDays
                                     End Sub
        AddHandler cal.ucMonthCalendar_DayEnter, picked
        AddHandler cal.ucMonthCalendar_DayChange, picked
        AddHandler cal.ucMonthCalendar_DayDoubleClick, picked

        Dim frm As New Form() With {.Text = "controls", .Height = 260}
        frm.Controls.AddRange({cal, box, lbl})
        Dim timer As New Timer() With {.Interval = Math.Max(1, 1000 * If(args.Length > 1, CInt(args(1)), 0))}
        AddHandler timer.Tick, Sub() frm.Close()
        AddHandler frm.FormClosing, Sub() Print(cal, box, lbl)
        timer.Start()
        Application.Run(frm)
        Return 0
    End Function

    Private Sub Print(cal As ucMonthCalendar, box As DRADEREXDateBox, lbl As DRADEREXLabel)
        Dim grid As TableLayoutPanel = CType(cal.Controls(0), TableLayoutPanel)
        Console.WriteLine(grid.GetControlFromPosition(1, 1).Text)
        For row As Integer = 2 To 8
            Dim line As String = ""
            For col As Integer = 1 To 7
                Dim cell As Control = grid.GetControlFromPosition(col, row)
                Dim sign As String = If(cell.BackColor = cal.NowDateColor, "[]", If(cell.BackColor = cal.MarkColor, "**", "  "))
                line &= sign(0) & cell.Text.PadLeft(2) & sign(1)
            Next
            Console.WriteLine(line.TrimEnd())
        Next
        Console.WriteLine("date box: " & box.CustomFormat)
        Console.WriteLine("label:    " & lbl.Text)
    End Sub
End Module
