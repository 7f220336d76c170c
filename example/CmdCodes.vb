' codes KIND CODE [DATE]: prints CODE's name through UmaJVData's JVData_CodeInf.GfnGetName_KIND (KIND e.g. Keibajo,
' Grade, KyosoJoken, Chakusa, Sex); KyosoJoken takes the race date (yyyymmdd), KyosoKigo the year. An unknown code
' is printed unchanged.
Module CmdCodes
    Function Run(args As String()) As Integer
        Dim getter As Reflection.MethodInfo = Nothing
        If args.Length >= 1 Then getter = GetType(UmaJVData.JVData_CodeInf).GetMethod("GfnGetName_" & args(0))
        If getter Is Nothing OrElse args.Length - 1 <> getter.GetParameters.Length Then
            Console.Error.WriteLine("usage: codes KIND CODE [DATE]   (KIND: the X of JVData_CodeInf.GfnGetName_X)")
            Return 2
        End If
        UmaJVData.GsbCreateDataTable_CodeInf()
        Console.WriteLine(getter.Invoke(Nothing, args.Skip(1).ToArray()))
        Return 0
    End Function
End Module
