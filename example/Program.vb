' The callers' part for the suite's libraries, which the WPF program 004 drives on Windows:
' a command word and its arguments call the project's own classes and print what they give.
Module Program
    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: Example COMMAND [ARGS]   (commands: log, controls, codes, db, print, jvlink)")
            Return 2
        End If
        Dim rest() As String = args.Skip(1).ToArray()
        Select Case args(0)
            Case "log" : Return CmdLog.Run(rest)
            Case "controls" : Return CmdControls.Run(rest)
            Case "codes" : Return CmdCodes.Run(rest)
            Case "db" : Return CmdDb.Run(rest)
            Case "print" : Return CmdPrint.Run(rest)
            Case "jvlink" : Return CmdJvLink.Run(rest)
        End Select
        Console.Error.WriteLine("unknown command: " & args(0))
        Return 2
    End Function
End Module
