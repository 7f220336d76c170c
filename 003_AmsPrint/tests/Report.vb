Imports System.Drawing
Imports System.IO
Imports Xunit

' Builds AmsPrint layouts (tenths of a millimetre, A4 as the stand-in printer has it) and reads
' the pages it writes at 96 dpi.
Module Report
    ''' <summary>
    ''' Joins fourteen values, each right-aligned in ten characters, in this order: height, width
    ''' 2101, five zeros, maxRow, maxCol, reportType, 3, order, colHeader, rowHeader. The seventh
    ''' field therefore starts at offset 60.
    ''' </summary>
    Public Function Page(reportType As Integer, Optional maxRow As Integer = 0, Optional maxCol As Integer = 0,
                         Optional colHeader As Integer = 0, Optional rowHeader As Integer = 0, Optional order As Integer = 0, Optional height As Integer = 2969) As String
        Return String.Concat({height, 2101, 0, 0, 0, 0, 0, maxRow, maxCol, reportType, 3, order, colHeader, rowHeader}.Select(Function(v) v.ToString.PadLeft(10)))
    End Function

    Public Function Item(id As String, name As String, left As Integer, top As Integer, right As Integer, bottom As Integer,
                         Optional text As String = "", Optional field As String = "", Optional repeat As Integer = 0,
                         Optional lineBold As Integer = 0, Optional fill As Integer = 0, Optional format As Integer = 0,
                         Optional fontSize As Integer = 1000, Optional autoCrlf As Integer = 0) As String
        Dim n = Function(v As Integer) v.ToString.PadLeft(10)
        ' Fixed-width item record: a two-character id, the name padded to 50, colour strings, the
        ' font name padded to 30, ten-character numbers including the box's left, top, right and
        ' bottom, then text and field padded to 30.
        Return id & name.PadRight(50) & "255000000000" & n(0) & n(0) & "DejaVu Sans".PadRight(30) & n(fontSize) & n(0) &
               "255000000000" & n(0) & n(lineBold) & n(left) & n(top) & n(right) & n(bottom) & n(format) & n(fill) &
               "255000000255" & n(0) & text.PadRight(30) & n(autoCrlf) & field.PadRight(30) & n(repeat) & n(0)
    End Function

    ''' <summary>
    ''' Every column is typed String, and each row array supplies values in column order.
    ''' </summary>
    Public Function Table(columns As String(), ParamArray rows As String()()) As DataTable
        Dim dt As New DataTable
        For Each c In columns
            dt.Columns.Add(c, GetType(String))
        Next
        For Each r In rows
            dt.Rows.Add(r)
        Next
        Return dt
    End Function

    ''' <summary>Matrix data: cells "r{row}c{col}", column headers "C{col}", row headers "H{row}".</summary>
    Public Sub SetMatrix(p As AmsPrint.AmsPrint, rows As Integer, cols As Integer)
        p.PrintListData = Table(Enumerable.Range(0, cols).Select(Function(j) "c" & j).ToArray(),
                                Enumerable.Range(0, rows).Select(Function(i) Enumerable.Range(0, cols).Select(Function(j) "r" & i & "c" & j).ToArray()).ToArray())
        p.ColHeaderData = Table({"Text"}, Enumerable.Range(0, cols).Select(Function(j) {"C" & j}).ToArray())
        p.RowHeaderData = Table({"Text"}, Enumerable.Range(0, rows).Select(Function(i) {"H" & i}).ToArray())
    End Sub

    ''' <summary>The save folder of the last NewPrint.</summary>
    Public Dir As String

    Public Function NewPrint(page As String, ParamArray items As String()) As AmsPrint.AmsPrint
        ' A unique folder per call lets Pages require that the folder holds nothing but the
        ' written pages.
        Dir = Path.Combine(Path.GetTempPath(), "amsprint-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Dir)
        Dim p As New AmsPrint.AmsPrint
        p.DocumentName = "Report"
        ' The trailing separator matters because the written paths are this folder string followed
        ' directly by the document name, as the rename test expects.
        p.SaveDirectoryName = Dir & Path.DirectorySeparatorChar
        p.PrintFormatPageInfo = page
        p.PrintFormatItemInfo = items
        Return p
    End Function

    ''' <summary>Reads the written pages, checks that they are all that the folder holds, and removes it.</summary>
    Public Function Pages(files As String(), count As Integer) As Bitmap()
        Assert.NotNull(files)
        Assert.Equal(count, files.Length)
        ' Counting the folder's files also catches stray files beyond the returned list.
        Assert.Equal(count, Directory.GetFiles(Path.GetDirectoryName(files(0))).Length)
        Dim read As Bitmap() = files.Select(Function(f)
                                                ' The copy is made inside Using so the file handle
                                                ' GDI+ keeps for a file-based Bitmap is released
                                                ' before the folder is deleted.
                                                Using b As New Bitmap(f)
                                                    Return New Bitmap(b)
                                                End Using
                                            End Function).ToArray()
        Directory.Delete(Path.GetDirectoryName(files(0)), True)
        Return read
    End Function

    ''' <summary>The dark pixels of a layout box, cropped to their bounds, one text row a pixel row.</summary>
    Public Function Ink(bmp As Bitmap, left As Integer, top As Integer, right As Integer, bottom As Integer) As String
        ' Converts layout units to pixels at 96 px per 254 units, truncated; for example 127
        ' becomes 48 and 1016 becomes 384.
        Dim px = Function(v As Integer) CInt(Int(v / 254 * 96))
        Dim rows As New List(Of String)
        For y As Integer = px(top) To px(bottom) - 1
            Dim row As New System.Text.StringBuilder
            For x As Integer = px(left) To px(right) - 1
                Dim c As Color = bmp.GetPixel(x, y)
                ' A pixel counts as ink when its channel sum is below 600, so pure fills such as
                ' blue (sum 255) count and white does not.
                row.Append(If(CInt(c.R) + c.G + c.B < 600, "#"c, "."c))
            Next
            rows.Add(row.ToString)
        Next
        ' Crops to the first and last rows with ink and to the leftmost and rightmost ink columns.
        ' The same text drawn at different spots therefore gives the same string, and a blank box
        ' gives "".
        Dim used = rows.Where(Function(r) r.Contains("#")).ToList
        If used.Count = 0 Then Return ""
        Dim first As Integer = rows.IndexOf(used.First), last As Integer = rows.LastIndexOf(used.Last)
        Dim l As Integer = used.Min(Function(r) r.IndexOf("#"c)), r2 As Integer = used.Max(Function(r) r.LastIndexOf("#"c))
        Return String.Join(vbLf, rows.Skip(first).Take(last - first + 1).Select(Function(r) r.Substring(l, r2 - l + 1)))
    End Function
End Module
