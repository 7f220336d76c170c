' print LAYOUT DATA OUTDIR: prints a report through AmsPrint to PNG files in OUTDIR and prints their paths.
' LAYOUT is a Shift_JIS text file: the 140-byte page line, then one 338-byte line per item. DATA is a
' DataSet XML file whose tables are named after AmsPrint's data properties (PrintData, PrintListData,
' ColHeaderData, RowHeaderData, FontColorData, ...). AmsPrint needs a default printer whose papers
' match the page size (stubs/printer/setup.sh makes one).
Module CmdPrint
    Function Run(args As String()) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: Example print LAYOUT DATA OUTDIR")
            Return 2
        End If
        Dim lines() As String = IO.File.ReadAllLines(args(0), Text.Encoding.GetEncoding("shift_jis"))
        Dim data As New DataSet
        data.ReadXml(args(1))
        IO.Directory.CreateDirectory(args(2))
        Dim report As New AmsPrint.AmsPrint
        report.DocumentName = IO.Path.GetFileNameWithoutExtension(args(0))
        report.PrintFormatPageInfo = lines(0)
        report.PrintFormatItemInfo = lines.Skip(1).Where(Function(l) l <> "").ToArray()
        For Each table As DataTable In data.Tables
            CallByName(report, table.TableName, CallType.Set, table)
        Next
        report.PrintMode = AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG
        report.SaveDirectoryName = IO.Path.GetFullPath(args(2)) & IO.Path.DirectorySeparatorChar
        Dim files() As String = report.PrintOut()
        If files Is Nothing Then
            Console.Error.WriteLine(report.ErrMessage)
            Return 1
        End If
        For Each file In files
            Console.WriteLine(file)
        Next
        Return 0
    End Function
End Module
