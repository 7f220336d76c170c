' log TEXT: writes TEXT at each level through VelraVo's Cmn with a GalnoLio log, prints the log file's path.
Module CmdLog
    Function Run(args As String()) As Integer
        Dim text As String = String.Join(" ", args)
        VelraVo.Cmn.clsLog = New GalnoLio.GalnoLio()
        VelraVo.Cmn.GsbOutputLogDebug(text)
        VelraVo.Cmn.GsbOutputLogInfo(text)
        VelraVo.Cmn.GsbOutputLogWarn(text)
        VelraVo.Cmn.GsbOutputLogError(text)
        Console.WriteLine(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(GalnoLio.GalnoLio).Assembly.Location), "log",
                                          Process.GetCurrentProcess.ProcessName & "_Log.log"))
        Return 0
    End Function
End Module
