' db FOLDER: creates or opens a database in FOLDER through AMSDatabase, creates table KV (Key 20 bytes, primary key;
' Value of any length), writes each "key,value" line of standard input (an existing key is updated), then prints every
' record in key order and the count.
Module CmdDb
    Function Run(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: Example db FOLDER   (lines ""key,value"" on standard input)")
            Return 2
        End If
        Dim db As New AMSDatabase.AMSDatabase With {.FolderPath = args(0)}
        Dim code As Integer
        ' The create is tried only when the check fails; if that also fails, Fail reports code as
        ' it stands after the check.
        If Not db.GfnCheckDBInfo("", code) AndAlso Not db.GfnDBCreate("Example") Then Return Fail(code)
        If Not db.GfnTableCreate("KV", {AMSDatabase.AMSDatabase.GfnSetFieldInfo("Key", 20, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY),
                                        AMSDatabase.AMSDatabase.GfnSetFieldInfo("Value", 0, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)}) Then Return Fail(1)

        Dim line As String = Console.In.ReadLine()
        Do While line IsNot Nothing
            ' A limit of 2 keeps later commas in the value: "a,b,c" gives key "a" and value "b,c".
            Dim parts() As String = line.Split({","c}, 2)
            If line.Trim() <> "" Then
                ' The limit is counted in bytes, not characters, because Key is a 20-byte field.
                If AMSDatabase.AMSDatabase.Str2Byte(parts(0)).Length > 20 Then
                    Console.Error.WriteLine("key longer than 20 bytes: " & parts(0))
                Else
                    ' The key is padded to 20 bytes and the value follows it. A line without a
                    ' comma stores an empty value. A failing write stops reading, but earlier
                    ' lines stay written.
                    code = db.GfnDataWrite("KV", AMSDatabase.AMSDatabase.GfnPaddingInBytes(parts(0), 20) & If(parts.Length > 1, parts(1), ""))
                    If code <> 0 Then Return Fail(code)
                End If
            End If
            line = Console.In.ReadLine()
        Loop

        ' A single condition on Key with an empty find string is passed to every select and to the
        ' count.
        Dim all(0) As BriraRen.BriraRen.SelectInfo
        all(0).strFiledName = "Key"
        all(0).strFindStr = ""
        Dim record() As Byte = Nothing
        Dim mode As BriraRen.BriraRen.READMODE = BriraRen.BriraRen.READMODE.READ_FIRST
        code = db.GfnDataSelect("KV", 0, all, BriraRen.BriraRen.COMPPARE.COMP_EQU, mode, record)
        Do While code = 0
            ' The record is the 20-byte key, whose padding is trimmed, then the value from byte
            ' 21. For example, 23 bytes give a 3-byte value.
            Console.WriteLine(AMSDatabase.AMSDatabase.MidB2S(record, 1, 20).TrimEnd() & "," & AMSDatabase.AMSDatabase.MidB2S(record, 21, record.Length - 20))
            code = db.GfnDataSelect("KV", 0, all, BriraRen.BriraRen.COMPPARE.COMP_EQU, BriraRen.BriraRen.READMODE.READ_NEXT, record)
        Loop
        ' ERR_DATA_NOT_FOUND is the normal end of the READ_NEXT loop.
        If code <> BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then Return Fail(code)
        Dim count As Long
        db.BriraRenInf.DataSelectCount("KV", 0, all, BriraRen.BriraRen.COMPPARE.COMP_EQU, count)
        Console.WriteLine("count: " & count)
        Return 0
    End Function

    ''' <summary>
    ''' Every database failure returns 1, whatever its code.
    ''' </summary>
    Private Function Fail(code As Integer) As Integer
        Console.Error.WriteLine("database error " & code & " (see the GalnoLio log)")
        Return 1
    End Function
End Module
