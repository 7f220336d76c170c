Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Runs the AmsPrint report writer end to end. Each test builds a fixed-width page and item layout
''' with the Report helpers, fills the data tables, calls PrintOut and reads the PNG pages back.
''' Text is checked by comparing cropped dark-pixel patterns from Ink, so an item's output is
''' matched against a reference label drawn elsewhere on the same page. Colours are read as single
''' pixels at layout coordinates scaled by 96/254. NewPrint gives every test its own save folder,
''' and Pages requires that folder to hold exactly the expected pages before deleting it; the
''' failure tests instead expect Nothing from PrintOut, an ErrCode, an ErrMessage and no files.
''' </summary>
Public Class AmsPrintTest
    <Fact>
    Public Sub FixedReportGoesToOnePngWithEachItemInItsPlace()
        ' A single-page layout (report type 0) where each bound or formatted item sits beside a
        ' label holding the text it is expected to render, so the two ink patterns can be
        ' compared.
        Dim p = NewPrint(Page(0),
            Item("03", "txtTitle", 127, 127, 1016, 254),
            Item("05", "lblPlain", 127, 254, 1016, 381, text:="Label"),
            Item("06", "datDay", 127, 381, 1016, 508, format:=1),
            Item("05", "lblDay", 1143, 381, 2032, 508, text:="2024/05/06"),
            Item("07", "numSum", 127, 508, 1016, 635, format:=1),
            Item("05", "lblSum", 1143, 508, 2032, 635, text:="1,234,567"),
            Item("01", "linRule", 127, 762, 2032, 762, lineBold:=3),
            Item("02", "rctBox", 127, 889, 1016, 1143, lineBold:=2, fill:=1),
            Item("04", "picLogo", 1143, 889, 2032, 1143),
            Item("08", "pagNow", 127, 1270, 508, 1397),
            Item("09", "pagAll", 127, 1397, 508, 1524),
            Item("05", "lblOne", 1143, 1270, 1524, 1397, text:="1"))
        ' Rows map an item name to its value; datDay and numSum get raw digits that format 1 must
        ' turn into the same text as lblDay and lblSum.
        p.PrintData = Table({"Item", "Value"}, {"txtTitle", "Title"}, {"datDay", "20240506"}, {"numSum", "1234567"})
        Dim green As New Bitmap(20, 20)
        Using g = Graphics.FromImage(green)
            g.Clear(Color.Lime)
        End Using
        ' The bitmap is bound to picLogo by ItemName, and the test expects pure lime inside that
        ' item's box.
        p.BitmapData = {New AmsPrint.AmsBitmapFile With {.ItemName = "picLogo", .BitmapImage = green}}

        Dim files As String() = p.PrintOut()

        Assert.Equal(AmsPrint.AmsPrint.ERR_STATUS.NO_ERR, p.ErrCode)
        Dim pg As Bitmap = Pages(files, 1)(0)
        ' The file name is the document name, 17 digits and then 001.
        Assert.Matches("Report\d{17}001\.png$", files(0))
        Assert.NotEqual("", Ink(pg, 127, 127, 1016, 254))
        Assert.NotEqual("", Ink(pg, 127, 254, 1016, 381))
        Assert.Equal(Ink(pg, 1143, 381, 2032, 508), Ink(pg, 127, 381, 1016, 508))
        Assert.Equal(Ink(pg, 1143, 508, 2032, 635), Ink(pg, 127, 508, 1016, 635))
        ' The band from 740 to 784 straddles the rule at y 762 by 22 units (about 8 px) each side,
        ' so the line shows ink whatever its thickness.
        Assert.NotEqual("", Ink(pg, 127, 740, 2032, 784))
        ' Layout point (500, 1000) lies inside the filled rctBox; at 96 px per 254 units it
        ' becomes pixel (189, 378).
        Assert.Equal(Color.FromArgb(255, 0, 0, 255), pg.GetPixel(CInt(500 / 254 * 96), CInt(1000 / 254 * 96)))
        ' Point (1500, 1000) lies inside picLogo and maps to pixel (567, 378).
        Assert.Equal(Color.FromArgb(255, 0, 255, 0), pg.GetPixel(CInt(1500 / 254 * 96), CInt(1000 / 254 * 96)))
        ' On a one-page report both page-number items must render like the label "1".
        Assert.Equal(Ink(pg, 1143, 1270, 1524, 1397), Ink(pg, 127, 1270, 508, 1397))
        Assert.Equal(Ink(pg, 1143, 1270, 1524, 1397), Ink(pg, 127, 1397, 508, 1524))
        ' The lowest item ends at 1524, so everything from 1651 down to the page height must stay
        ' blank.
        Assert.Equal("", Ink(pg, 0, 1651, 2101, 2969))
    End Sub

    <Theory>
    <InlineData("Report")>
    <InlineData("")>
    Public Sub PagesAreRenamedInsideTheSaveFolderWhateverItsNameAndTheDocumentName(name As String)
        Dim p = NewPrint(Page(0), Item("05", "lblA", 127, 127, 1016, 254, text:="A"))
        ' The save folder has the same name as the document, and the expected path keeps the
        ' folder unchanged and puts the name only into the file part.
        Dim folder As String = Path.Combine(Dir, "Report") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        p.SaveDirectoryName = folder
        p.DocumentName = name

        Dim files As String() = p.PrintOut()

        Assert.Equal(AmsPrint.AmsPrint.ERR_STATUS.NO_ERR, p.ErrCode)
        ' An empty DocumentName gives file names that begin with "document".
        Assert.Matches("^" & System.Text.RegularExpressions.Regex.Escape(folder & If(name = "", "document", name)) & "\d{17}001\.png$", files(0))
        ' Pages deletes the Report subfolder, which leaves Dir empty so the non-recursive Delete
        ' can succeed.
        Pages(files, 1)
        Directory.Delete(Dir)
    End Sub

    <Fact>
    Public Sub VerticalListRunsOverThreePagesWithHeadersAndPageNumbers()
        ' A vertical list (report type 1) with maxRow 10 splits 25 rows into 10, 10 and 5. The
        ' non-repeated items (header, footer rule, page numbers) must appear on every page.
        Dim p = NewPrint(Page(1, maxRow:=10),
            Item("05", "lblHead", 127, 127, 1016, 254, text:="Name"),
            Item("01", "linFoot", 1270, 2540, 2032, 2540, lineBold:=3),
            Item("03", "txtName", 127, 254, 1016, 381, field:="Name", repeat:=1),
            Item("08", "pagNow", 127, 2667, 508, 2794),
            Item("09", "pagAll", 635, 2667, 1016, 2794),
            Item("05", "lblThree", 1143, 2667, 1524, 2794, text:="3"),
            Item("05", "lblRow10", 1143, 127, 2032, 254, text:="R10"))
        p.PrintListData = Table({"Name"}, Enumerable.Range(0, 25).Select(Function(i) {"R" & i}).ToArray())

        Dim pg As Bitmap() = Pages(p.PrintOut(), 3)

        ' Reference rendering of "3" from the label on page 0.
        Dim three As String = Ink(pg(0), 1143, 2667, 1524, 2794)
        For i As Integer = 0 To 2
            Assert.Equal(Ink(pg(0), 127, 127, 1016, 254), Ink(pg(i), 127, 127, 1016, 254))
            Assert.Equal(three, Ink(pg(i), 635, 2667, 1016, 2794))
            ' The current-page item matches "3" only on the last page, while the total-page item
            ' matches it on all three.
            Assert.Equal(i = 2, three = Ink(pg(i), 127, 2667, 508, 2794))
            Assert.NotEqual("", Ink(pg(i), 1270, 2520, 2032, 2560))
        Next
        ' The first row of page 1 renders like "R10", so each page starts the rows again at the
        ' item's top of 254.
        Assert.Equal(Ink(pg(0), 1143, 127, 2032, 254), Ink(pg(1), 127, 254, 1016, 381))
        ' The last page holds R20 to R24: row index 4 has ink and index 5 is empty.
        Assert.NotEqual("", Ink(pg(2), 127, 254 + 127 * 4, 1016, 381 + 127 * 4))
        Assert.Equal("", Ink(pg(2), 127, 254 + 127 * 5, 1016, 381 + 127 * 5))
    End Sub

    <Fact>
    Public Sub VerticalListWithoutRowLimitBreaksWhereRowsLeaveThePage()
        ' Without maxRow, the page height decides where the list breaks.
        Dim p = NewPrint(Page(1),
            Item("03", "txtName", 127, 381, 1016, 508, field:="Name", repeat:=1, lineBold:=1))
        p.PrintListData = Table({"Name"}, Enumerable.Range(0, 30).Select(Function(i) {"R" & i}).ToArray())

        Dim pg As Bitmap() = Pages(p.PrintOut(), 2)

        ' Row i spans 381+127i to 508+127i. Row 19 ends at 2921 and row 20 would end at 3048, past
        ' the 2969 page height, so page 0 holds 20 rows and page 1 the other 10. The extra 10
        ' units keep the last row's lower edge out of the blank-area check.
        Assert.NotEqual("", Ink(pg(0), 127, 381 + 127 * 19, 1016, 508 + 127 * 19))
        Assert.Equal("", Ink(pg(0), 0, 508 + 127 * 19 + 10, 2101, 2969))
        Assert.NotEqual("", Ink(pg(1), 127, 381 + 127 * 9, 1016, 508 + 127 * 9))
        Assert.Equal("", Ink(pg(1), 0, 508 + 127 * 9 + 10, 2101, 2969))
    End Sub

    <Fact>
    Public Sub BottomMarginInTenthsOfAMillimetreMovesTheBreakUp()
        ' Offset 60 is the seventh ten-character field of the Page string, and 500 replaces it.
        ' Row 15 then ends at 2413, while row 16 would end at 2540, beyond 2969 − 500 = 2469. The
        ' pages therefore hold 16 and 14 rows.
        Dim p = NewPrint(Page(1).Remove(60, 10).Insert(60, "500".PadLeft(10)),
            Item("03", "txtName", 127, 381, 1016, 508, field:="Name", repeat:=1, lineBold:=1))
        p.PrintListData = Table({"Name"}, Enumerable.Range(0, 30).Select(Function(i) {"R" & i}).ToArray())

        Dim pg As Bitmap() = Pages(p.PrintOut(), 2)

        Assert.NotEqual("", Ink(pg(0), 127, 381 + 127 * 15, 1016, 508 + 127 * 15))
        Assert.Equal("", Ink(pg(0), 0, 508 + 127 * 15 + 10, 2101, 2969))
        Assert.NotEqual("", Ink(pg(1), 127, 381 + 127 * 13, 1016, 508 + 127 * 13))
        Assert.Equal("", Ink(pg(1), 0, 508 + 127 * 13 + 10, 2101, 2969))
    End Sub

    <Fact>
    Public Sub AutoCrlfWrapsTextInsideItsBox()
        ' Both boxes get the same 26 letters and are 381 units (144 px) wide, but only the first
        ' has autoCrlf.
        Dim p = NewPrint(Page(0),
            Item("05", "lblWrap", 127, 127, 508, 508, text:="ABCDEFGHIJKLMNOPQRSTUVWXYZ", autoCrlf:=1),
            Item("05", "lblCut", 1143, 127, 1524, 508, text:="ABCDEFGHIJKLMNOPQRSTUVWXYZ"))

        Dim pg As Bitmap = Pages(p.PrintOut(), 1)(0)

        Dim wrapped As String() = Ink(pg, 127, 127, 508, 508).Split(CChar(vbLf))
        Dim cut As String() = Ink(pg, 1143, 127, 1524, 508).Split(CChar(vbLf))
        ' Wrapped text must have more than 1.8 times as many pixel rows, and its top pixel row
        ' must start with the same 20 columns, so both boxes begin with the same letters.
        Assert.True(wrapped.Length > cut.Length * 1.8)
        Assert.Equal(cut(0).Substring(0, 20), wrapped(0).Substring(0, 20))
    End Sub

    <Fact>
    Public Sub AutoCrlfInABoxNarrowerThanOneCharacterPutsOneOnEachLine()
        ' The box is 13 units wide, only pixels 48 to 51, which is narrower than one character.
        Dim p = NewPrint(Page(0),
            Item("05", "lblNarrow", 127, 127, 140, 508, text:="ABC", autoCrlf:=1))

        ' PrintOut runs on a task with a 20-second wait, so a wrap that never finishes fails the
        ' test instead of hanging it.
        Dim run = Threading.Tasks.Task.Run(Function() p.PrintOut())

        Assert.True(run.Wait(TimeSpan.FromSeconds(20)))
        Assert.Equal(AmsPrint.AmsPrint.ERR_STATUS.NO_ERR, p.ErrCode)
        Dim pg As Bitmap = Pages(run.Result, 1)(0)
        ' More than 30 pixel rows means the three letters were stacked one per line.
        Assert.True(Ink(pg, 127, 127, 140, 508).Split(CChar(vbLf)).Length > 30)
    End Sub

    <Fact>
    Public Sub HorizontalListLaysRowsOutAsColumnBlocksOverPages()
        ' A horizontal list (report type 2) with maxRow 3 lays out 7 rows as blocks of 3, 3 and 1.
        ' Each row's column block is shifted right by the item width of 254.
        Dim p = NewPrint(Page(2, maxRow:=3),
            Item("05", "lblHead", 127, 127, 381, 254, text:="Name"),
            Item("01", "linEdge", 1905, 762, 2032, 762, lineBold:=3),
            Item("03", "txtName", 127, 254, 381, 381, field:="Name", repeat:=1),
            Item("05", "lblRow6", 127, 508, 381, 635, text:="R6"))
        p.PrintListData = Table({"Name"}, Enumerable.Range(0, 7).Select(Function(i) {"R" & i}).ToArray())

        Dim pg As Bitmap() = Pages(p.PrintOut(), 3)

        For k As Integer = 0 To 2
            ' On page 0, rows 0 to 2 sit at x offsets 0, 254 and 508.
            Assert.NotEqual("", Ink(pg(0), 127 + 254 * k, 254, 381 + 254 * k, 381))
            Assert.Equal(Ink(pg(0), 127, 127, 381, 254), Ink(pg(k), 127, 127, 381, 254))
            Assert.NotEqual("", Ink(pg(k), 1905, 742, 2032, 782))
        Next
        ' R6 stands alone in the first block of page 2, and the second block there is empty.
        Assert.Equal(Ink(pg(0), 127, 508, 381, 635), Ink(pg(2), 127, 254, 381, 381))
        Assert.Equal("", Ink(pg(2), 381, 254, 635, 381))
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub MatrixWithHeadersBreaksToASecondPageAtThePageWidth(order As Integer)
        ' A matrix (report type 3) with both header kinds over 3 rows by 6 columns. Grid column 0
        ' holds the row headers and grid row 0 the column headers. The reference labels lie below
        ' y 2540, outside the grid.
        Dim p = NewPrint(Page(3, colHeader:=1, rowHeader:=1, order:=order),
            Item("05", "lblCell", 127, 2540, 508, 2667, text:="r1c0"),
            Item("05", "lblCol", 635, 2540, 1016, 2667, text:="C1"),
            Item("05", "lblRow", 1143, 2540, 1524, 2667, text:="H2"),
            Item("05", "lblX", 1651, 2540, 2032, 2667, text:="X"),
            Item("05", "lblLast", 127, 2667, 508, 2794, text:="r2c5"),
            Item("03", "txtCell", 127, 254, 508, 381, text:="X", repeat:=1))
        SetMatrix(p, 3, 6)

        Dim pg As Bitmap() = Pages(p.PrintOut(), 2)

        ' Grid cells are 381 wide and 127 high, starting at (127, 254).
        Dim cell = Function(b As Bitmap, row As Integer, col As Integer) Ink(b, 127 + 381 * col, 254 + 127 * row, 508 + 381 * col, 381 + 127 * row)
        ' The corner cell shows the item text "X" on both pages.
        Assert.Equal(Ink(pg(0), 1651, 2540, 2032, 2667), cell(pg(0), 0, 0))
        Assert.Equal(Ink(pg(0), 1651, 2540, 2032, 2667), cell(pg(1), 0, 0))
        Assert.Equal(Ink(pg(0), 635, 2540, 1016, 2667), cell(pg(0), 0, 2))
        Assert.Equal(Ink(pg(0), 1143, 2540, 1524, 2667), cell(pg(0), 3, 0))
        Assert.Equal(Ink(pg(0), 127, 2540, 508, 2667), cell(pg(0), 2, 1))
        ' Grid column 4 ends at 508 + 381×4 = 2032, inside the 2101 width, while column 5 would
        ' end at 2413. Page 0 therefore holds data columns 0 to 3, and page 1 continues with
        ' columns 4 and 5.
        Assert.NotEqual("", cell(pg(0), 3, 4))
        Assert.Equal(Ink(pg(0), 127, 2667, 508, 2794), cell(pg(1), 3, 2))
        ' Page 1 has no third data column.
        Assert.Equal("", cell(pg(1), 1, 3))
    End Sub

    <Fact>
    Public Sub ColourAndFontSizeTablesOverrideTheLayout()
        Dim p = NewPrint(Page(0),
            Item("05", "lblRed", 127, 127, 1016, 254, text:="Red"),
            Item("05", "lblBig", 127, 254, 1016, 508, text:="Big"),
            Item("05", "lblSmall", 1143, 254, 2032, 508, text:="Big"),
            Item("01", "linRule", 127, 635, 2032, 635, lineBold:=3),
            Item("02", "rctBox", 127, 762, 1016, 1016, fill:=1))
        ' Each table row maps an item name to an override value; every item in the layout shares
        ' the same colours, so any change comes from these tables.
        p.FontColorData = Table({"Item", "Value"}, {"lblRed", "255255000000"})
        p.FontSizeData = Table({"Item", "Value"}, {"lblBig", "0000002000"})
        p.LineColorData = Table({"Item", "Value"}, {"linRule", "255255000000"})
        p.FillColorData = Table({"Item", "Value"}, {"rctBox", "255000255000"})

        Dim pg As Bitmap = Pages(p.PrintOut(), 1)(0)

        ' Counts the x pixels 48 to 747 where any pixel in the vertical band is strongly red.
        Dim reds = Function(top As Integer, bottom As Integer) Enumerable.Range(48, 700).Count(
            Function(x) Enumerable.Range(CInt(top / 254 * 96), CInt((bottom - top) / 254 * 96)).Any(
                Function(y) pg.GetPixel(x, y).R > 200 AndAlso pg.GetPixel(x, y).G < 100))
        Assert.True(reds(127, 254) > 10)
        ' The rule spans pixels 48 to 768, so a red line fills more than 600 columns of the
        ' 600–670 band.
        Assert.True(reds(600, 670) > 600)
        ' Pixel (200, 330) lies inside rctBox, which spans pixels 48–384 across and 288–384 down.
        Assert.Equal(Color.FromArgb(255, 0, 255, 0), pg.GetPixel(200, 330))
        Dim big As String() = Ink(pg, 127, 254, 1016, 508).Split(CChar(vbLf))
        Dim small As String() = Ink(pg, 1143, 254, 2032, 508).Split(CChar(vbLf))
        ' lblSmall has the same text and box size but no override, so lblBig's ink must be more
        ' than 1.5 times taller and wider.
        Assert.True(big.Length > small.Length * 1.5 AndAlso big(0).Length > small(0).Length * 1.5)
    End Sub

    <Theory>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_PRINTPAGEINFO, "no page")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_PRINTPAGEINFO, "no such paper")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_PRINTITEMINFO, "no items")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_DATATABLE_COLUMNS_COUNT, "one column")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_PRINTITEM_DUPLICATION, "same item twice")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_NO_SET_SAVE_DIRECTORY, "no folder")>
    <InlineData(AmsPrint.AmsPrint.ERR_STATUS.ERR_OVER_FROZEN_ROW, "all rows frozen")>
    Public Sub MissingLayoutOrDataGivesItsErrorAndNoFiles(expected As AmsPrint.AmsPrint.ERR_STATUS, fault As String)
        ' Each case breaks one thing in an otherwise valid layout. "all rows frozen" needs the
        ' list report type 1, and "no such paper" shrinks the page height to 1000.
        Dim p = NewPrint(Page(If(fault = "all rows frozen", 1, 0), height:=If(fault = "no such paper", 1000, 2969)),
                         Item("05", "lblA", 127, 127, 1016, 254, text:="A"))
        If fault = "no folder" Then p.SaveDirectoryName = ""
        Select Case fault
            Case "no page" : p.PrintFormatPageInfo = ""
            Case "no items" : p.PrintFormatItemInfo = Nothing
            Case "one column" : p.PrintData = Table({"Item"}, {"lblA"})
            ' The leading space in the second name still counts as a duplicate of lblA.
            Case "same item twice" : p.PrintData = Table({"Item", "Value"}, {"lblA", "1"}, {" lblA", "2"})
            Case "all rows frozen"
                p.PrintListData = Table({"Name"}, {"R0"}, {"R1"})
                ' Freezing as many rows as the list holds is refused.
                p.FrozenRowCnt = 2
        End Select

        Assert.Null(p.PrintOut())
        Assert.Equal(expected, p.ErrCode)
        Assert.NotEqual("", p.ErrMessage)
        ' No file may be written; the non-recursive Delete also requires Dir to be empty.
        Assert.Empty(Directory.GetFiles(Dir))
        Directory.Delete(Dir)
    End Sub

    <Fact>
    Public Sub AFailedRunWithoutDocumentNameKeepsOtherTempFilesOfTheFolder()
        Dim p = NewPrint(Page(1), Item("03", "txtName", 127, 127, 1016, 254, field:="Name", repeat:=1))
        p.DocumentName = ""
        p.PrintListData = Table({"Name"}, {"R0"})
        ' One frozen row out of one row makes the run fail after setup.
        p.FrozenRowCnt = 1
        ' An unrelated .tmp file in the save folder must survive the failed run.
        File.WriteAllText(Path.Combine(Dir, "notes.tmp"), "keep")

        Assert.Null(p.PrintOut())

        Assert.Equal(AmsPrint.AmsPrint.ERR_STATUS.ERR_OVER_FROZEN_ROW, p.ErrCode)
        Assert.True(File.Exists(Path.Combine(Dir, "notes.tmp")))
        ' Recursive, because notes.tmp is still there.
        Directory.Delete(Dir, True)
    End Sub

    <Theory>
    <InlineData(0, False)>
    <InlineData(1, False)>
    <InlineData(0, True)>
    <InlineData(1, True)>
    Public Sub MatrixPagesHoldTheRowOrColumnLimitEach(order As Integer, byRow As Boolean)
        ' By row: 5 rows at 2 per page give 2, 2 and 1. By column: 6 columns at 2 per page give 2,
        ' 2 and 2. Both produce 3 pages.
        Dim rows As Integer = If(byRow, 5, 3), cols As Integer = If(byRow, 2, 6)
        Dim p = NewPrint(Page(3, maxRow:=If(byRow, 2, 0), maxCol:=If(byRow, 0, 2), colHeader:=1, rowHeader:=1, order:=order),
            Item("05", "lblCell", 127, 2540, 508, 2667, text:=If(byRow, "r2c0", "r0c2")),
            Item("05", "lblHead", 635, 2540, 1016, 2667, text:=If(byRow, "H2", "C2")),
            Item("03", "txtCell", 127, 254, 508, 381, text:="X", repeat:=1))
        SetMatrix(p, rows, cols)

        Dim pg As Bitmap() = Pages(p.PrintOut(), 3)

        ' Cells on page 1 are indexed from the first data cell at (508, 381); −1 picks the header
        ' column at 127 or the header row at 254.
        Dim cell = Function(row As Integer, col As Integer) Ink(pg(1), 508 + 381 * col, 381 + 127 * row, 889 + 381 * col, 508 + 127 * row)
        ' Page 1 starts at data row 2 or data column 2.
        Assert.Equal(Ink(pg(1), 127, 2540, 508, 2667), cell(0, 0))
        Assert.Equal(Ink(pg(1), 635, 2540, 1016, 2667), If(byRow, cell(0, -1), cell(-1, 0)))
        Assert.NotEqual("", cell(1, 1))
        ' With a limit of 2, a third data row or column and its header stay empty.
        Assert.Equal("", If(byRow, cell(2, 0), cell(0, 2)))
        Assert.Equal("", If(byRow, cell(2, -1), cell(-1, 2)))
    End Sub
End Class
