' Renders a report, described by fixed-width Shift_JIS layout strings, onto a PrintDocument that
' goes either to the default printer or to image files in a save directory. PrintOut validates the
' page layout, the paper and the print data. PrintMain then calls PrintDocument.Print twice: a
' counting pass that walks every page to find the total, and a drawing pass, with an optional
' Yes/No prompt between them. Each PrintPage event runs one of four walkers (fixed, vertical,
' horizontal, matrix), which parse every item string into mLstcItem, apply overrides from the
' colour and size tables, and hand the item to DrawProc. The walkers, the draw helpers and
' CheckNewPage share page, row, column and break-flag fields, so a helper that finds an item past
' the margin sets a flag that the walker reads to end the page. Errors are caught where they occur
' and kept in mErrCode and mException; any error recorded during PrintMain makes PrintOut delete
' the run's temporary files and return Nothing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports GalnoLio

Partial Public Class AmsPrint

    ''' <summary>
    ''' Percent scale applied to every pixel conversion and font size. It is 100 until a page
    ''' reports a hard margin, when mPrintDocument_PrintPage lowers it to the printable share of the
    ''' page. ClearClassParameter does not reset it, so the value carries into later runs on the
    ''' same instance.
    ''' </summary>
    Private MintDispRatio As Integer = 100
    ''' <summary>
    ''' Divisor percent taken from ScreenFactor in PrintMain (100 when ScreenFactor is 0 or less).
    ''' Positions are multiplied by 100 over this value, and font sizes are divided by it. Example:
    ''' FontSize 1050 gives 1050 * 100 / 100 / 100 = 10.5 points at the default scale, and 5.25 with
    ''' ScreenFactor 200.
    ''' </summary>
    Private MdlePageRatio As Double = 100
    Private MintWarningCntDefault As Integer = 10

    ''' <summary>
    ''' Two-character ControlId codes read from bytes 1-2 of each item string. DrawProc picks the
    ''' draw helpers by them, and MsbDrawString uses them to choose page-number text and date or
    ''' number formatting.
    ''' </summary>
    Private Const OBJECT_ID_01_LINE As String = "01"
    Private Const OBJECT_ID_02_RECT As String = "02"
    Private Const OBJECT_ID_03_TEXT As String = "03"
    Private Const OBJECT_ID_04_PICTURE As String = "04"
    Private Const OBJECT_ID_05_LABEL As String = "05"
    Private Const OBJECT_ID_06_DATE As String = "06"
    Private Const OBJECT_ID_07_NUM As String = "07"
    Private Const OBJECT_ID_08_NOW_PAGE As String = "08"
    Private Const OBJECT_ID_09_TOTAL_PAGE As String = "09"
    Private Const WARNING_PAGE_CNT_DEFAULT As Integer = 0
    ''' <summary>
    ''' While printing, page images are listed under this extension. PrintOut renames them to the
    ''' real image extension when the run succeeds, and deletes them when it fails.
    ''' </summary>
    Private Const TEMP_FILE_EXT As String = ".tmp"

    ''' <summary>
    ''' Until PrintMain replaces it, this instance answers the default-printer name check in
    ''' MfnCheckPrinter and the paper-size match in MfnCheckInitPrint.
    ''' </summary>
    Private mPrintDocument As PrintDocument = New PrintDocument
    ''' <summary>
    ''' A single shared instance, thrown at the end of the counting pass to leave the walker at
    ''' once. Each walker catches it by type and does nothing more with it, and its Finally still
    ''' releases the drawing objects.
    ''' </summary>
    Private mPageCountException As PageCountException = New PageCountException("ページカウント印刷中止")
    ''' <summary>
    ''' Moves from PAGE_COUNT_MODE to PRINT_MODE to FINISH_MODE across the two Print calls in
    ''' PrintMain. The walkers change it on the last page of each pass, and PrintMain's loop stops
    ''' on FINISH_MODE.
    ''' </summary>
    Private mOperationMode As OPERATION_MODE = OPERATION_MODE.PAGE_COUNT_MODE
    Private mdtPrintData As DataTable = Nothing
    Private mdtPrintDataOriginal As DataTable = Nothing
    Private mdtPrintListData As DataTable = Nothing
    Private mdtPrintListFillData As DataTable = Nothing
    Private mdtColHeaderData As DataTable = Nothing
    Private mdtRowHeaderData As DataTable = Nothing
    Private mdtColWidthData As DataTable = Nothing
    Private mdtRowHeightData As DataTable = Nothing
    Private mdtHorizontalAlignData As DataTable = Nothing
    Private mdtVerticalAlignData As DataTable = Nothing
    Private mdtFontColorData As DataTable = Nothing
    Private mdtFontSizeData As DataTable = Nothing
    Private mdtLineColorData As DataTable = Nothing
    Private mdtFillColorData As DataTable = Nothing
    Private mBitmaps As AmsBitmapFile() = Nothing
    ''' <summary>
    ''' Last recorded status, which ErrMessage turns into text. PrintOut resets it to NO_ERR just
    ''' before PrintMain, and PrintMain succeeds only if it is still NO_ERR afterwards.
    ''' </summary>
    Private mErrCode As ERR_STATUS = ERR_STATUS.NO_ERR
    Private mException As Exception = Nothing
    ''' <summary>
    ''' Page layout string of 14 fields, each 10 bytes, read by the page overload of
    ''' MsbSetPrintPageInfo in both MfnCheckInitPrint and PrintMain.
    ''' </summary>
    Private mstrPrintFormatPageInfo As String = ""
    ''' <summary>
    ''' One layout string per printed item. It is parsed again, field by field, for every item on
    ''' every page of both passes.
    ''' </summary>
    Private mstrPrintItemInfo As String() = Nothing
    Private mstrDocumentName As String = ""
    ''' <summary>
    ''' Prefixed directly to the document name to form file names, with no separator added, so the
    ''' value needs its own trailing separator for files to land inside the directory.
    ''' </summary>
    Private mstrSaveDirectoryName As String = ""
    Private menumPrintMode As PRINT_MODE = PRINT_MODE.PRINTER
    ''' <summary>
    ''' Set when PrintMode is assigned. While it is set, PrintMain keeps the caller's mode instead
    ''' of the one in the page layout; ClearClassParameter clears it after each run.
    ''' </summary>
    Private mblnChgPrintMode As Boolean = False
    ''' <summary>
    ''' Blocks per page down and across, from the layout. A value of 0 means all list rows or
    ''' columns; the list walkers fill that in on the first page of a pass.
    ''' </summary>
    Private mintMaxPageRow As Integer = 0
    Private mintMaxPageCol As Integer = 0
    ''' <summary>
    ''' 0 fixed, 1 vertical, 2 horizontal, 3 matrix. It chooses the walker in
    ''' mPrintDocument_PrintPage and the break rules in CheckNewPage.
    ''' </summary>
    Private mintReportType As Integer = 0
    ''' <summary>
    ''' Matrix walk order: 0 walks each row across its columns, any other value walks each column
    ''' down its rows.
    ''' </summary>
    Private mintPrintOrder As Integer = 0
    ''' <summary>
    ''' Count of list rows or columns repeated at the top or left of later row-first matrix pages.
    ''' PrintMain rejects values that are not below the list's row or column count.
    ''' </summary>
    Private mintFrozenRowCnt As Integer = 0
    Private mintFrozenColCnt As Integer = 0
    Private menumColHeader As HEADER_DISP = HEADER_DISP.NO_HEADER
    Private menumRowHeader As HEADER_DISP = HEADER_DISP.NO_HEADER
    ''' <summary>
    ''' When on, PrintMain shows the page-count prompt between the passes and keeps mPrintDocument
    ''' and its handlers after the run.
    ''' </summary>
    Private mblnWarningPageCheckFlg As Boolean = False
    Private mintWarningPageCnt As Integer = 0
    Private mblnChgColHeader As Boolean = False
    Private mblnChgRowHeader As Boolean = False
    Private mblnHasMorePages As Boolean = False
    ''' <summary>
    ''' Page being drawn, counted from 1 within a pass. The value 0 means a pass is about to start,
    ''' which each walker uses to run its first-page setup.
    ''' </summary>
    Private mintNowPage As Integer = 0
    ''' <summary>
    ''' Pages found by the counting pass. The print pass reads it for the total-page item (09), and
    ''' the warning prompt compares it with WarningPageCnt.
    ''' </summary>
    Private mintTotalPage As Integer = 0
    ''' <summary>
    ''' Current list row and column. The For Me.field loops in the walkers set them, so that
    ''' MsbDrawString can read the cell being drawn without parameters.
    ''' </summary>
    Private mintNowDataRow As Integer = 0
    Private mintNowDataCol As Integer = 0
    ''' <summary>
    ''' Row and column where the next page resumes. The walkers set them when a page breaks and
    ''' reset them on the first call of each pass.
    ''' </summary>
    Private mintStartDataRow As Integer = 0
    Private mintStartDataCol As Integer = 0
    Private mblnNewPageFlag As Boolean = False
    ''' <summary>
    ''' Break flags. Tate is set when an item passes the bottom margin or the row limit, Yoko when
    ''' it passes the right margin or the column limit. CheckNewPage clears the one that the report
    ''' type ignores.
    ''' </summary>
    Private mblnNewPageTateFlag As Boolean = False
    Private mblnNewPageYokoFlag As Boolean = False
    ''' <summary>
    ''' Filled only by the matrix counting pass: for each page, the first list row and column and
    ''' the exclusive end, so that the print pass can repeat frozen rows over the previous page's
    ''' columns.
    ''' </summary>
    Private _stcRunPageInfo As mstcRunPageInfo()
    Private mGalnoLio As GalnoLio.GalnoLio = New GalnoLio.GalnoLio
    Private mintPrintPageDpiX As Integer = 0
    Private mintPrintPageDpiY As Integer = 0
    ''' <summary>
    ''' Page layout saved by PrintMain. The page handler reads its Width and Height to work out the
    ''' hard-margin scale.
    ''' </summary>
    Private mstrPageInfo As mstcPrintPageInfo = Nothing
    ''' <summary>
    ''' Temporary image names, each the base name plus a three-digit page number plus .tmp, gathered
    ''' by the page handler in file modes. PrintOut moves every entry, so each one must exist on
    ''' disk by then.
    ''' </summary>
    Private mstrFileName As ArrayList = New ArrayList
    ''' <summary>
    ''' Save directory plus document name. Every image file name starts with it, and PrintOut's
    ''' rename cuts the page number off after its length.
    ''' </summary>
    Private mstrFileNameBase As String
    Private mstrFileExt As String
    Private mblnOtherFileCreate As Boolean
    Private mintScreenFactor As Integer = 0
    ''' <summary>
    ''' Graphics of the page being drawn, set first in every PrintPage event. The draw helpers read
    ''' its DpiX and DpiY for every conversion and draw on it.
    ''' </summary>
    Private mGrp As Graphics = Nothing
    ''' <summary>
    ''' Item parsed for the current draw. The walkers fill it before each DrawProc call, and the
    ''' draw helpers read it directly rather than taking it as a parameter.
    ''' </summary>
    Private mLstcItem As mstcPrintItemInfo = Nothing
    ''' <summary>
    ''' Pen, brush and font made by the draw helpers. ReleaseParameter disposes whichever of them
    ''' are still held when a walker finishes its page.
    ''' </summary>
    Private mLPen As Pen = Nothing
    Private mLBrush As SolidBrush = Nothing
    Private mLFont As Font = Nothing
    Private mLColor As Color = Nothing
    Private mLRect As Rectangle = Nothing
    Private mLBitmap As Bitmap = Nothing
    Private mLFontStyle As FontStyle = FontStyle.Regular
    Private mLstrValue As String = ""
    Private mLstrValueCrlf As String() = Nothing
    ''' <summary>
    ''' Item box in layout units, which ConvPosMMtoPixel treats as tenths of a millimetre, after the
    ''' margin and block offsets are added. The draw helpers convert these to pixels.
    ''' </summary>
    Private mLintTop As Integer = 0
    Private mLintBottom As Integer = 0
    Private mLintLeft As Integer = 0
    Private mLintRight As Integer = 0
    ''' <summary>
    ''' Running extra width from the column-width table in the matrix walker. Each cell's left edge
    ''' shifts by the sum of (table width minus item width) over the cells before it on that line.
    ''' </summary>
    Private mLintWidthDiff As Integer = 0
    Private mLintHeightDiff As Integer = 0
    Private mLintLineColorA As Integer = 0
    Private mLintLineColorR As Integer = 0
    Private mLintLineColorG As Integer = 0
    Private mLintLineColorB As Integer = 0
    ''' <summary>
    ''' Line width from LineBold, parsed as a whole number. At 0, no line or frame is drawn; lines
    ''' then also skip the overflow check, while frames are still checked.
    ''' </summary>
    Private mLsngLineBold As Single = 0
    Private mLintForeColorA As Integer = 0
    Private mLintForeColorR As Integer = 0
    Private mLintForeColorG As Integer = 0
    Private mLintForeColorB As Integer = 0
    Private mLstrFontName As String = ""
    Private mLsngFontSize As Single = 0
    Private mLintFontStyle As Integer = 0
    Private mLstrFillColorA As String = ""
    Private mLstrFillColorR As String = ""
    Private mLstrFillColorG As String = ""
    Private mLstrFillColorB As String = ""
    Private mLintFillColorA As Integer = 0
    Private mLintFillColorR As Integer = 0
    Private mLintFillColorG As Integer = 0
    Private mLintFillColorB As Integer = 0
    Private mLintX1 As Integer = 0
    Private mLintY1 As Integer = 0
    Private mLintX2 As Integer = 0
    Private mLintY2 As Integer = 0
    ''' <summary>
    ''' Integer copy of the pen width, set by MsbDrawRect. The picture inset and the wrap
    ''' measurement use half of it, rounded up.
    ''' </summary>
    Private mLintPenWitdh As Integer = 0
    Private mLintSabun As Integer = 0
    ''' <summary>
    ''' StringFormat field of the item: the date style for items 06 and the number style for items
    ''' 07.
    ''' </summary>
    Private mLintStringFormatNo As Integer = 0
    ''' <summary>
    ''' Only 1 turns on wrapping through MfnInjiStringEdit.
    ''' </summary>
    Private mLintAutoCrlf As Integer = 0
    Private mLlngStringCnt As Long = 0
    Private mDrawPoint As Point = Nothing
    Private mSizArea As Size = Nothing
    Private msf As StringFormat = Nothing
    Private mLintWidth As Integer = 0
    Private mLintHeight As Integer = 0
    ''' <summary>
    ''' Printable share of the page width and height, in percent, computed only when the page has
    ''' hard margins. The smaller of the two becomes MintDispRatio.
    ''' </summary>
    Private mLintRatioX As Integer = 0
    Private mLintRatioY As Integer = 0

    ''' <summary>
    ''' Two columns: column 0 holds an item's ControlName and column 1 the text printed for it.
    ''' MfnPrintDataDuplication requires at least two columns and unique trimmed names.
    ''' </summary>
    Public WriteOnly Property PrintData() As DataTable
        Set(ByVal value As DataTable)
            mdtPrintData = value
        End Set
    End Property

    ''' <summary>
    ''' List for repeating items. The vertical and horizontal reports read a row by index and a
    ''' column by DataField name; the matrix report reads the cell at the current row and column.
    ''' PrintMain clears it for fixed reports.
    ''' </summary>
    Public WriteOnly Property PrintListData() As DataTable
        Set(ByVal value As DataTable)
            mdtPrintListData = value
        End Set
    End Property

    Public WriteOnly Property PrintListFillData() As DataTable
        Set(ByVal value As DataTable)
            mdtPrintListFillData = value
        End Set
    End Property

    ''' <summary>
    ''' Row i, column 0 holds the header text of list column i. The row-first matrix walker also
    ''' ends the header line at this table's row count.
    ''' </summary>
    Public WriteOnly Property ColHeaderData() As DataTable
        Set(ByVal value As DataTable)
            mdtColHeaderData = value
        End Set
    End Property

    ''' <summary>
    ''' Row i, column 0 holds the header text of list row i, read by MsbDrawString for row-header
    ''' cells.
    ''' </summary>
    Public WriteOnly Property RowHeaderData() As DataTable
        Set(ByVal value As DataTable)
            mdtRowHeaderData = value
        End Set
    End Property

    ''' <summary>
    ''' Row i, column 0 holds the width of list column i in layout units. A blank, non-numeric or
    ''' non-positive width falls back to the item's own width.
    ''' </summary>
    Public WriteOnly Property ColWidthData() As DataTable
        Set(ByVal value As DataTable)
            mdtColWidthData = value
        End Set
    End Property

    Public WriteOnly Property RowHeightData() As DataTable
        Set(ByVal value As DataTable)
            mdtRowHeightData = value
        End Set
    End Property

    Public WriteOnly Property HorizontalAlignData() As DataTable
        Set(ByVal value As DataTable)
            mdtHorizontalAlignData = value
        End Set
    End Property

    Public WriteOnly Property VerticalAlignData() As DataTable
        Set(ByVal value As DataTable)
            mdtVerticalAlignData = value
        End Set
    End Property

    ''' <summary>
    ''' Column 0 holds an item name; column 1 holds a 12-character value of four 3-digit parts:
    ''' alpha, red, green, blue. For example, 255000000255 is opaque blue. The first matching row
    ''' wins, and a value of any other length leaves the layout colour.
    ''' </summary>
    Public WriteOnly Property FontColorData() As DataTable
        Set(ByVal value As DataTable)
            mdtFontColorData = value
        End Set
    End Property

    ''' <summary>
    ''' Column 0 holds an item name; column 1 holds a 10-character font size in the layout's units,
    ''' hundredths of a point at the default scale. A value of any other length is ignored.
    ''' </summary>
    Public WriteOnly Property FontSizeData() As DataTable
        Set(ByVal value As DataTable)
            mdtFontSizeData = value
        End Set
    End Property

    ''' <summary>
    ''' Same shape and rules as FontColorData, but it overrides the line and frame colour.
    ''' </summary>
    Public WriteOnly Property LineColorData() As DataTable
        Set(ByVal value As DataTable)
            mdtLineColorData = value
        End Set
    End Property

    ''' <summary>
    ''' Same shape and rules as FontColorData, but it overrides the fill colour used when the item's
    ''' Fill is non-zero.
    ''' </summary>
    Public WriteOnly Property FillColorData() As DataTable
        Set(ByVal value As DataTable)
            mdtFillColorData = value
        End Set
    End Property

    ''' <summary>
    ''' Images for picture items, matched by trimmed ItemName against the item's ControlName; the
    ''' first match wins.
    ''' </summary>
    Public WriteOnly Property BitmapData() As AmsBitmapFile()
        Set(ByVal value As AmsBitmapFile())
            mBitmaps = value
        End Set
    End Property

    Public ReadOnly Property ErrCode() As ERR_STATUS
        Get
            Return mErrCode
        End Get
    End Property

    ''' <summary>
    ''' Text for the current status. NO_ERR, CANCEL and any code not listed give an empty string.
    ''' ERR_SYSTEM appends the message of the exception that was caught.
    ''' </summary>
    Public ReadOnly Property ErrMessage() As String
        Get
            Dim strMessage As String
            Select Case mErrCode
                Case ERR_STATUS.ERR_SYSTEM
                    strMessage = "AmsPrintシステムで異常が発生しました。(" & mException.Message & ")"
                Case ERR_STATUS.ERR_NO_DATATABLE
                    strMessage = "印刷データが設定されていません。"
                Case ERR_STATUS.ERR_NO_PRINT_FORMAT
                    strMessage = "通常使うプリンタが設定されていません。"
                Case ERR_STATUS.ERR_DATATABLE_COLUMNS_COUNT
                    strMessage = "印刷項目情報とデータが設定されていません。"
                Case ERR_STATUS.ERR_PRINTITEM_DUPLICATION
                    strMessage = "印字項目に設定されている内容が重複しています。"
                Case ERR_STATUS.ERR_PRINTDATA_DUPLICATION
                    strMessage = "印刷データに設定されている内容が重複しています。"
                Case ERR_STATUS.ERR_PRINTPAGEINFO
                    strMessage = "用紙情報が設定されていません。"
                Case ERR_STATUS.ERR_PRINTITEMINFO
                    strMessage = "印字項目情報が設定されていません。"
                Case ERR_STATUS.ERR_NO_PRINT_PAGE
                    strMessage = "用紙サイズにあった用紙が存在しません。"
                Case ERR_STATUS.ERR_NO_SET_SAVE_DIRECTORY
                    strMessage = "ファイル保存先が設定されていません。"
                Case ERR_STATUS.ERR_OVER_FROZEN_ROW
                    strMessage = "固定行の指定が実データの行数以上になっています。"
                Case ERR_STATUS.ERR_OVER_FROZEN_COL
                    strMessage = "固定列の指定が実データの列数以上になっています。"
                Case Else
                    strMessage = ""
            End Select
            Return strMessage
        End Get
    End Property

    Public ReadOnly Property Exception() As Exception
        Get
            Return mException
        End Get
    End Property

    Public WriteOnly Property PrintFormatPageInfo() As String
        Set(ByVal value As String)
            mstrPrintFormatPageInfo = value
        End Set
    End Property

    Public WriteOnly Property PrintFormatItemInfo() As String()
        Set(ByVal value As String())
            mstrPrintItemInfo = value
        End Set
    End Property

    Public WriteOnly Property DocumentName() As String
        Set(ByVal value As String)
            mstrDocumentName = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the layout's PrintMode. ClearClassParameter clears the override flag at the end of
    ''' each PrintOut, so the next run reads the layout again unless the property is set again.
    ''' </summary>
    Public WriteOnly Property PrintMode() As PRINT_MODE
        Set(ByVal value As PRINT_MODE)
            menumPrintMode = value
            mblnChgPrintMode = True
        End Set
    End Property

    ''' <summary>
    ''' Must be below the list's row count. PrintMain checks this by reading mdtPrintListData, so
    ''' the list must be set whenever this is above 0.
    ''' </summary>
    Public WriteOnly Property FrozenRowCnt() As Integer
        Set(ByVal value As Integer)
            mintFrozenRowCnt = value
        End Set
    End Property

    Public WriteOnly Property FrozenColCnt() As Integer
        Set(ByVal value As Integer)
            mintFrozenColCnt = value
        End Set
    End Property

    Public WriteOnly Property SaveDirectoryName() As String
        Set(ByVal value As String)
            mstrSaveDirectoryName = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the layout's ColHeader setting until the end of the run, in the same way as
    ''' PrintMode.
    ''' </summary>
    Public WriteOnly Property ColHeader() As HEADER_DISP
        Set(ByVal value As HEADER_DISP)
            menumColHeader = value
            mblnChgColHeader = True
        End Set
    End Property

    Public WriteOnly Property RowHeader() As HEADER_DISP
        Set(ByVal value As HEADER_DISP)
            menumRowHeader = value
            mblnChgRowHeader = True
        End Set
    End Property

    ''' <summary>
    ''' The prompt appears when the counted total is at least this value, so the default of 0
    ''' prompts on every run once WarningPageCheck is on.
    ''' </summary>
    Public WriteOnly Property WarningPageCnt() As Integer
        Set(ByVal value As Integer)
            mintWarningPageCnt = value
        End Set
    End Property

    Public WriteOnly Property WarningPageCheck() As Boolean
        Set(ByVal value As Boolean)
            mblnWarningPageCheckFlg = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the image file names. It stays 0 in printer mode and after a failed run. After a
    ''' successful run it keeps that run's count, because ClearClassParameter does not empty the
    ''' list.
    ''' </summary>
    Public ReadOnly Property TotalPage() As Integer
        Get
            Return mstrFileName.Count
        End Get
    End Property

    Public ReadOnly Property OtherFileCreate() As Boolean
        Get
            Return mblnOtherFileCreate
        End Get
    End Property

    ''' <summary>
    ''' Zoom percent. Above 0 it becomes MdlePageRatio for the next PrintMain, so 200 halves every
    ''' position and font size.
    ''' </summary>
    Public Property ScreenFactor() As Integer
        Get
            Return mintScreenFactor
        End Get
        Set(ByVal value As Integer)
            mintScreenFactor = value
        End Set
    End Property

    Public Sub New()
        Try

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs after each PrintOut and resets the data tables, counters, flags, header choices and
    ''' warning settings. The layout strings, document name, save directory, print mode value,
    ''' ScreenFactor, MintDispRatio and file list are kept, so the next PrintOut needs its data
    ''' tables set again but can reuse the layout.
    ''' </summary>
    Private Sub ClearClassParameter()

        Try

            mPrintDocument = New PrintDocument

            mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE

            mdtPrintData = Nothing

            mdtPrintDataOriginal = Nothing

            mdtPrintListData = Nothing

            mdtPrintListFillData = Nothing

            mdtColHeaderData = Nothing

            mdtRowHeaderData = Nothing

            mdtColWidthData = Nothing

            mdtRowHeightData = Nothing

            mdtHorizontalAlignData = Nothing

            mdtVerticalAlignData = Nothing

            mdtFontColorData = Nothing

            mdtFontSizeData = Nothing

            mdtLineColorData = Nothing

            mdtFillColorData = Nothing

            mBitmaps = Nothing

            mblnChgPrintMode = False

            mintMaxPageRow = 0

            mintMaxPageCol = 0

            mintReportType = 0

            mintPrintOrder = 0

            menumColHeader = HEADER_DISP.NO_HEADER

            menumRowHeader = HEADER_DISP.NO_HEADER

            mblnChgColHeader = False

            mblnChgRowHeader = False

            mblnHasMorePages = False

            mintNowPage = 0

            mintTotalPage = 0

            mintNowDataRow = 0

            mintNowDataCol = 0

            mintStartDataRow = 0

            mintStartDataCol = 0

            mblnNewPageFlag = False

            mblnNewPageTateFlag = False

            mblnNewPageYokoFlag = False

            mintPrintPageDpiX = 0

            mintPrintPageDpiY = 0

            ' A one-element run list; the matrix counting pass recreates it on its first page.
            _stcRunPageInfo = New mstcRunPageInfo(0) {}

            mLintWidthDiff = 0

            mLintHeightDiff = 0

            mintFrozenColCnt = 0

            mintFrozenRowCnt = 0

            mblnWarningPageCheckFlg = False
            mintWarningPageCnt = 0

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns the renamed image paths in file modes, an empty array in printer mode, or Nothing on
    ''' any failure or cancel, with the reason in ErrCode. The early checks return Nothing without
    ''' touching files or clearing the instance.
    ''' </summary>
    Public Function PrintOut() As String()
        Try
            Dim strFileNames As String()     ' 一覧を作成するファイル名一覧
            Dim strFile As String           ' nowにするファイル名

            strFileNames = If(mstrSaveDirectoryName <> "", IO.Directory.GetFiles(mstrSaveDirectoryName), New String() {})

            Dim strNowFileName As String = ""
            Dim strNowFileExt As String = ""

            Dim strNames As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim strExts As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim strTEMPFileList As List(Of String) = New List(Of String)

            ' Layout and data checks come first, then the default printer. Each check sets its own
            ' status before it returns False.
            If Not MfnCheckInitPrint() Then
                Return Nothing
            End If

            If Not MfnCheckPrinter() Then
                Return Nothing
            End If

            ' Per-run results are cleared here, because ClearClassParameter leaves the file list
            ' and the total alone.
            mblnOtherFileCreate = False
            mstrFileName = New ArrayList
            mintTotalPage = 0
            mErrCode = ERR_STATUS.NO_ERR
            '印刷メイン処理
            If Not PrintMain() Then

                ' After a failure or cancel, every .tmp file in the save directory whose name
                ' starts with the document name (PrintDocument's "document" when none is set) is
                ' deleted.
                strFileNames = If(mstrSaveDirectoryName <> "", IO.Directory.GetFiles(mstrSaveDirectoryName), New String() {})
                For Each strFile In strFileNames

                    strNowFileName = System.IO.Path.GetFileNameWithoutExtension(strFile)
                    strNowFileExt = System.IO.Path.GetExtension(strFile)

                    ' IndexOf = 0 is a prefix test, so the .tmp files of any document whose name
                    ' begins with the same text are removed as well.
                    If strNowFileName.IndexOf(If(mstrDocumentName.Trim <> "", mstrDocumentName.Trim, "document")) = 0 AndAlso strNowFileExt = TEMP_FILE_EXT Then
                        strTEMPFileList.Add(strFile)
                    End If
                Next

                For Each strTempFile In strTEMPFileList
                    IO.File.Delete(strTempFile)
                Next

                For Each strList In strExts
                    If strList.Value <> "" Then
                        IO.File.Move(strList.Value, strList.Key)
                    End If
                Next

                ' The list is emptied so that TotalPage reads 0 after a failed run.
                mstrFileName.Clear()
                ClearClassParameter()
                Return Nothing

            Else

                ' A 17-digit stamp, down to the millisecond, is placed between the base name and
                ' the page number of each file.
                Dim strDateTime As String = DateTime.Now.ToString("yyyyMMddHHmmssfff")

                If menumPrintMode <> PRINT_MODE.PRINTER Then
                    Dim strTmpName As String = ""
                    For intLoop As Integer = 0 To mstrFileName.Count - 1
                        ' Worked case: base out\Rpt, entry out\Rpt002.tmp and extension .png give
                        ' out\Rpt, then the stamp, then 002.png. Replace swaps every .tmp in the
                        ' remainder, which here is only the extension.
                        strTmpName = mstrFileNameBase & strDateTime & mstrFileName(intLoop).Substring(mstrFileNameBase.Length).Replace(TEMP_FILE_EXT, mstrFileExt)
                        IO.File.Move(mstrFileName(intLoop), strTmpName)
                        mstrFileName(intLoop) = strTmpName
                    Next
                End If
                ClearClassParameter()
                ' ClearClassParameter does not touch the file list, so the renamed names are still
                ' there to be returned.
                Return CType(mstrFileName.ToArray(GetType(String)), String())
            End If
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Public access to the item-name check, for callers that set PrintData and want to test it
    ''' before PrintOut. ErrCode tells which rule failed.
    ''' </summary>
    Public Function PrintDataDuplicationCheck() As Boolean
        Dim blnCheck As Boolean = False
        Try
            blnCheck = MfnPrintDataDuplication()
            Return blnCheck
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return blnCheck
        End Try
    End Function

    ''' <summary>
    ''' Validation before any printing. The page layout must exist and its size must match one of
    ''' the default printer's papers. The item list must not be empty. Print data, when given, must
    ''' pass the name check. Returns False with mErrCode set at the first failure.
    ''' </summary>
    Private Function MfnCheckInitPrint() As Boolean

        Dim blnRet As Boolean = False

        Dim dblKmkId As Long = 0
        Dim dblLoopCnt As Long = 0
        Dim stcPageInfo As mstcPrintPageInfo
        Dim assmFileVersion As System.Reflection.Assembly = Nothing
        Dim PaperCheck As PaperSize = Nothing
        Dim varReader As System.IO.StreamReader = Nothing
        Dim intReaderCnt As Integer = 0
        Dim blnCheckFlg As Boolean = False

        Try

            If mstrPrintFormatPageInfo.Trim = "" Then
                mErrCode = ERR_STATUS.ERR_PRINTPAGEINFO
                Return blnRet
            End If

            MsbSetPrintPageInfo(mstrPrintFormatPageInfo, stcPageInfo)

            ' PaperSize reports hundredths of an inch, and times 2.54 gives tenths of a
            ' millimetre. A paper of 827 by 1169 matches only a layout of 2101 by 2969 (2100.58
            ' and 2969.26 rounded). An unmatched size records ERR_PRINTPAGEINFO, the same code as
            ' a blank layout.
            For Each PaperCheck In mPrintDocument.PrinterSettings.PaperSizes
                If stcPageInfo.Height = Math.Round(PaperCheck.Height * 2.54) AndAlso _
                   stcPageInfo.Width = Math.Round(PaperCheck.Width * 2.54) Then
                    blnCheckFlg = True
                End If

            Next
            If Not blnCheckFlg Then
                mErrCode = ERR_STATUS.ERR_PRINTPAGEINFO
                Return blnRet
            End If

            ' Nothing and an empty array both count as no items.
            If mstrPrintItemInfo Is Nothing Then
                mErrCode = ERR_STATUS.ERR_PRINTITEMINFO
                Return blnRet
            Else
                If mstrPrintItemInfo.Length <= 0 Then
                    mErrCode = ERR_STATUS.ERR_PRINTITEMINFO
                    Return blnRet
                End If
            End If
            ' Print data is optional here; without it, items print their own TextString.
            If mdtPrintData IsNot Nothing Then
                If Not MfnPrintDataDuplication() Then
                    Return blnRet
                End If
            End If

            blnRet = True

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally
            If varReader IsNot Nothing Then
                varReader.Close()
                varReader.Dispose()
                varReader = Nothing
            End If

            assmFileVersion = Nothing
        End Try
        Return blnRet
    End Function

    ''' <summary>
    ''' Pairwise scan of column 0, trimmed. At the first two rows with equal names, both rows are
    ''' passed to mGalnoLio.GsbErr and the check fails with ERR_PRINTITEM_DUPLICATION. The work
    ''' grows with the square of the row count.
    ''' </summary>
    Private Function MfnPrintDataDuplication() As Boolean
        Dim blnRet As Boolean = False
        Dim lngCntY As Long = 0
        Dim lngCntYLoop As Long = 0
        Try
            If mdtPrintData Is Nothing Then
                mErrCode = ERR_STATUS.ERR_NO_DATATABLE
                Return blnRet
            End If
            ' With fewer than two columns there is no value column to print from.
            If mdtPrintData.Columns.Count < 2 Then
                mErrCode = ERR_STATUS.ERR_DATATABLE_COLUMNS_COUNT
                Return blnRet
            End If
            For lngCntY = 0 To mdtPrintData.Rows.Count - 1
                For lngCntYLoop = lngCntY + 1 To mdtPrintData.Rows.Count - 1
                    If mdtPrintData.Rows(lngCntY)(0).ToString.Trim = mdtPrintData.Rows(lngCntYLoop)(0).ToString.Trim Then
                        mGalnoLio.GsbErr("印字項目重複（行位置：" & lngCntY.ToString & "、値：" & mdtPrintData.Rows(lngCntY)(0).ToString.Trim)
                        mGalnoLio.GsbErr("印字項目重複（行位置：" & lngCntYLoop.ToString & "、値：" & mdtPrintData.Rows(lngCntYLoop)(0).ToString.Trim)
                        mErrCode = ERR_STATUS.ERR_PRINTITEM_DUPLICATION
                        Return blnRet
                    ElseIf mdtPrintData.Rows(lngCntY)(0).ToString.Trim = mdtPrintData.Rows(lngCntYLoop)(0).ToString.Trim AndAlso _
                        mdtPrintData.Rows(lngCntY)(1).ToString.Trim = mdtPrintData.Rows(lngCntYLoop)(1).ToString.Trim Then
                        mGalnoLio.GsbErr("印字データ重複（行位置：" & lngCntY.ToString & "、印字項目：" & mdtPrintData.Rows(lngCntY)(0).ToString.Trim & "、値：" & mdtPrintData.Rows(lngCntY)(1).ToString.Trim)
                        mGalnoLio.GsbErr("印字データ重複（行位置：" & lngCntYLoop.ToString & "、印字項目：" & mdtPrintData.Rows(lngCntYLoop)(0).ToString.Trim & "、値：" & mdtPrintData.Rows(lngCntY)(1).ToString.Trim)
                        mErrCode = ERR_STATUS.ERR_PRINTDATA_DUPLICATION
                        Return blnRet
                    End If
                Next
            Next

            blnRet = True
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
        Return blnRet
    End Function

    ''' <summary>
    ''' Only the printer name is checked; a blank name is taken to mean that no default printer is
    ''' set.
    ''' </summary>
    Private Function MfnCheckPrinter() As Boolean
        Dim blnCheck As Boolean = False
        Try
            If mPrintDocument.PrinterSettings.PrinterName.Trim = "" Then '（通常使うプリンタが設定されていない）場合
                mErrCode = ERR_STATUS.ERR_NO_PRINT_FORMAT
                Return blnCheck
            End If
            blnCheck = True
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally
            If mPrintDocument Is Nothing Then
                mPrintDocument.Dispose()
                mPrintDocument = Nothing
            End If

        End Try
        Return blnCheck

    End Function

    ''' <summary>
    ''' Applies the page layout to a fresh PrintDocument: paper, margins, orientation and name. It
    ''' then settles the report type, output mode and headers, with caller overrides first, and fits
    ''' an image controller in file modes. Last, it runs the counting and printing passes. Returns
    ''' True only when mErrCode is still NO_ERR at the end.
    ''' </summary>
    Private Function PrintMain() As Boolean
        Dim blnRet As Boolean = False
        Dim stcPageInfo As mstcPrintPageInfo = Nothing
        Dim mPageMargins As Margins = Nothing
        Dim mPpcImage As PrintContolloerOfImageFile = Nothing
        Dim objPaperSize As Object '(Description,Height,LeftMargin,BottomMargin,RightMargin,TopMargin,Width,PaperName,Kind,PaperSourceKind)

        Try
            ' 印刷時のイベントハンドルを設定し印刷を実行する
            mPrintDocument = New PrintDocument
            ' The handlers are attached to this new document, not to the one the checks used. The
            ' Finally removes them unless the warning check is on.
            AddHandler mPrintDocument.PrintPage, AddressOf mPrintDocument_PrintPage
            AddHandler mPrintDocument.BeginPrint, AddressOf mPrintDocument_BeginPrint

            MsbSetPrintPageInfo(mstrPrintFormatPageInfo, stcPageInfo)

            '設定した帳票に近い用紙を選択
            For Each objPaperSize In mPrintDocument.PrinterSettings.PaperSizes
                ' Same match rule as MfnCheckInitPrint, and the first matching paper is chosen.
                ' objPaperSize is declared As Object, so its members are bound at run time.
                If stcPageInfo.Height = Math.Round(objPaperSize.Height * 2.54) AndAlso _
                   stcPageInfo.Width = Math.Round(objPaperSize.Width * 2.54) Then
                    mPrintDocument.DefaultPageSettings.PaperSize = objPaperSize
                    Exit For
                End If
            Next

            '余白(0.1mm単位を1/100インチへ。100 = 10mm = 39)
            mPrintDocument.DefaultPageSettings.Margins.Top = Math.Round(MfnCInt(stcPageInfo.TopMargin) / 2.54)
            mPrintDocument.DefaultPageSettings.Margins.Bottom = Math.Round(MfnCInt(stcPageInfo.BottomMargin) / 2.54)
            mPrintDocument.DefaultPageSettings.Margins.Left = Math.Round(MfnCInt(stcPageInfo.LeftMargin) / 2.54)
            mPrintDocument.DefaultPageSettings.Margins.Right = Math.Round(MfnCInt(stcPageInfo.RightMargin) / 2.54)

            '用紙の向き 0:縦,1:横,
            If MfnCInt(stcPageInfo.PrintDirection) = 0 Then
                mPrintDocument.DefaultPageSettings.Landscape = False
            Else
                mPrintDocument.DefaultPageSettings.Landscape = True
            End If

            'タイトルの指定
            If mstrDocumentName.Trim <> "" Then
                mPrintDocument.DocumentName = mstrDocumentName.Trim
            End If

            'NEXT開始倍率を設定
            If mintScreenFactor > 0 Then
                MdlePageRatio = mintScreenFactor
            Else
                MdlePageRatio = 100
            End If

            'stcPageInfoをブロック設定用の変数にセット
            mstrPageInfo = stcPageInfo

            '最大行数
            mintMaxPageRow = MfnCInt(stcPageInfo.PageMaxRow)

            '最大列数
            mintMaxPageCol = MfnCInt(stcPageInfo.PageMaxCol)

            'レポートタイプ（0:固定 1:タテ 2:ヨコ 3:マトリックス）
            mintReportType = MfnCInt(stcPageInfo.ReportType)

            '印刷タイプが固定の場合、printlistdataはＮＵＬＬ
            If mintReportType = 0 Then
                ' Goes through the property setter; the fixed walker never reads the list.
                PrintListData = Nothing
            End If

            '印刷モード（0:プリンタ、1:ファイル(BMP),2:ファイル(JPEG),3:ファイル(PNG)）
            If Not mblnChgPrintMode Then
                Select Case MfnCInt(stcPageInfo.PrintMode)
                    Case 0
                        menumPrintMode = PRINT_MODE.PRINTER
                    Case 1
                        menumPrintMode = PRINT_MODE.FILE_BMP
                    Case 2
                        menumPrintMode = PRINT_MODE.FILE_JPG
                    Case 3
                        menumPrintMode = PRINT_MODE.FILE_PNG
                End Select
            End If

            '印刷順(0:行優先、1：列優先）
            mintPrintOrder = MfnCInt(stcPageInfo.PrintOrder)

            ' File output needs a directory, because every file name is built from it.
            If menumPrintMode <> PRINT_MODE.PRINTER AndAlso _
               mstrSaveDirectoryName = "" Then
                mErrCode = ERR_STATUS.ERR_NO_SET_SAVE_DIRECTORY
                Return False
            End If
            ' A frozen count must leave at least one row or column to scroll. With 10 list rows,
            ' FrozenRowCnt 10 fails and 9 passes.
            If mintFrozenRowCnt > 0 Then
                If mintFrozenRowCnt >= mdtPrintListData.Rows.Count Then
                    mErrCode = ERR_STATUS.ERR_OVER_FROZEN_ROW
                    Return False
                End If
            End If
            If mintFrozenColCnt > 0 Then
                If mintFrozenColCnt >= mdtPrintListData.Columns.Count Then
                    mErrCode = ERR_STATUS.ERR_OVER_FROZEN_COL
                    Return False
                End If
            End If

            '印刷イメージを取得するサブクラスをセットする
            If mErrCode = ERR_STATUS.NO_ERR Then
                Dim format As System.Drawing.Imaging.ImageFormat = Nothing

                Select Case menumPrintMode
                    Case PRINT_MODE.FILE_BMP
                        format = System.Drawing.Imaging.ImageFormat.Bmp
                    Case PRINT_MODE.FILE_JPG
                        format = System.Drawing.Imaging.ImageFormat.Jpeg
                    Case PRINT_MODE.FILE_PNG
                        format = System.Drawing.Imaging.ImageFormat.Png
                End Select
                mstrFileName.Clear()

                If format IsNot Nothing Then
                    ' With no DocumentName set, this uses PrintDocument's default name, the same
                    ' one PrintOut's cleanup looks for.
                    mstrFileNameBase = mstrSaveDirectoryName & mPrintDocument.DocumentName
                    mstrFileExt = "."
                    If format.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
                        mstrFileExt = mstrFileExt & "jpg"
                    ElseIf format.Equals(System.Drawing.Imaging.ImageFormat.Bmp) Then
                        mstrFileExt = mstrFileExt & "bmp"
                    ElseIf format.Equals(System.Drawing.Imaging.ImageFormat.Gif) Then
                        mstrFileExt = mstrFileExt & "gif"
                    ElseIf format.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
                        mstrFileExt = mstrFileExt & "png"
                    ElseIf format.Equals(System.Drawing.Imaging.ImageFormat.Tiff) Then
                        mstrFileExt = mstrFileExt & "tif"
                    Else
                        mstrFileExt = mstrFileExt & "png"
                    End If
                    ' In file modes this controller takes over page output. In PRINTER mode the
                    ' document keeps its standard controller.
                    mPpcImage = New PrintContolloerOfImageFile(mstrFileNameBase, format, mstrFileExt)
                    mPrintDocument.PrintController = mPpcImage
                End If
            End If

            '行ヘッダー情報
            If Not mblnChgRowHeader Then
                Select Case MfnCInt(stcPageInfo.RowHeader)
                    Case 0
                        menumRowHeader = HEADER_DISP.NO_HEADER
                    Case 1
                        menumRowHeader = HEADER_DISP.HEADER_DISP
                End Select

            End If

            '列ヘッダー情報
            If Not mblnChgColHeader Then
                Select Case MfnCInt(stcPageInfo.ColHeader)
                    Case 0
                        menumColHeader = HEADER_DISP.NO_HEADER
                    Case 1
                        menumColHeader = HEADER_DISP.HEADER_DISP
                End Select
            End If

            'ワーク変数初期化
            MsbInitParameter(True)

            '-----------------
            'PRINT 開始
            '-----------------
            Do While True

                ' The controller is told which pass is starting before each Print call.
                If Not IsNothing(mPpcImage) Then
                    mPpcImage.OperationMode = mOperationMode
                End If
                ' Print raises BeginPrint, then raises PrintPage again and again while the handler
                ' leaves HasMorePages True, and then returns.
                mPrintDocument.Print()

                '警告値の指定がある場合で、印刷モードであれば
                If mOperationMode = OPERATION_MODE.PRINT_MODE AndAlso mintNowPage = 0 AndAlso _
                    mblnWarningPageCheckFlg AndAlso mintTotalPage >= mintWarningPageCnt Then
                    ' This runs only between the count pass and the print pass, when the mode has
                    ' just become PRINT_MODE and mintNowPage is 0. With WarningPageCnt left at 0
                    ' and WarningPageCheck on, the condition is always true, so every run asks.
                    ' A No answer leaves CANCEL in mErrCode. PrintMain then returns False, and
                    ' PrintOut deletes this document's .tmp files and returns Nothing.
                    If MfnWarningPageNo() Then
                        mErrCode = ERR_STATUS.CANCEL
                        Exit Do
                    End If

                End If

                If mOperationMode = OPERATION_MODE.FINISH_MODE Then
                    Exit Do
                End If

                ' The counter is checked after each pass. Going past 10000 throws, and the Catch
                ' below records this as ERR_SYSTEM.
                If mintNowPage > 10000 Then
                    '予防線で設置
                    '何か問題があって1万ページを超える印刷は不正
                    '印刷を中止します
                    Throw New Exception("不正な処理のため、印刷を中止します。")
                End If

            Loop

            ' Errors are caught where they occur. A status recorded by any helper in either pass,
            ' or CANCEL from the prompt, makes the run fail.
            If mErrCode = ERR_STATUS.NO_ERR Then
                blnRet = True
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally

            ' With the warning check on, the document and its handlers stay in place after the
            ' run.
            If mPrintDocument IsNot Nothing AndAlso Not mblnWarningPageCheckFlg Then

                RemoveHandler mPrintDocument.BeginPrint, AddressOf mPrintDocument_BeginPrint
                RemoveHandler mPrintDocument.PrintPage, AddressOf mPrintDocument_PrintPage

                mPrintDocument.Dispose()
                mPrintDocument = Nothing


            End If
        End Try
        Return blnRet
    End Function

    ''' <summary>
    ''' The WPF lines of PrintMain's pass loop: shows the page-count confirmation and tells whether
    ''' the answer was No. Kept apart so that the loop compiles under Mono, where WPF does not run.
    ''' </summary>
    Private Function MfnWarningPageNo() As Boolean
        Dim mWin = New MsgWindow
        mWin.MsgTitle = "続行確認"
        mWin.MsgNaiyou = mintTotalPage & "ページ出力されます。" & Environment.NewLine & "このまま続行してよろしいですか？"
        mWin.MsgIcon = System.Windows.MessageBoxImage.Question
        mWin.MsgButton = System.Windows.MessageBoxButton.YesNo
        mWin.MsgInit()
        mWin.ShowDialog()
        Return mWin.MsgResult = System.Windows.MessageBoxResult.No
    End Function

    Private Sub mPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        Try

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    ''' <summary>
    ''' Per-page entry for both passes. It rescales for hard printer margins, switches the page to
    ''' pixel units, runs the walker for the report type, and in file modes records the image file
    ''' name.
    ''' </summary>
    Private Sub mPrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        mGrp = e.Graphics

        'プリンター余白がある場合（30,000件でテスト！）
        If e.PageSettings.HardMarginX <> 0 Or e.PageSettings.HardMarginY <> 0 Then
            'X座標の印刷可能サイズを計算
            mLintRatioX = ConvPosMMtoPixel(MfnCInt(mstrPageInfo.Width), mGrp.DpiX)
            mLintRatioX = mLintRatioX - ConvPosInchtoPixel(e.PageSettings.HardMarginX, mGrp.DpiX)
            mLintRatioX = Math.Round(mLintRatioX / ConvPosMMtoPixel(MfnCInt(mstrPageInfo.Width), mGrp.DpiX) * 100)
            'Y座標の印刷可能サイズを計算
            mLintRatioY = ConvPosMMtoPixel(MfnCInt(mstrPageInfo.Height), mGrp.DpiY)
            mLintRatioY = mLintRatioY - ConvPosInchtoPixel(e.PageSettings.HardMarginY, mGrp.DpiY)
            mLintRatioY = Math.Round(mLintRatioY / ConvPosMMtoPixel(MfnCInt(mstrPageInfo.Height), mGrp.DpiY) * 100)


            If mLintRatioY > mLintRatioX Then
                MintDispRatio = mLintRatioX
            Else
                MintDispRatio = mLintRatioY
            End If

        End If

        ' Every position is converted to device pixels with the Graphics DPI, so the page unit
        ' must be pixels before anything is drawn.
        mGrp.PageUnit = Drawing.GraphicsUnit.Pixel

        ' Report types outside 0-3 draw nothing and leave HasMorePages False.
        Select Case mintReportType
            Case 0
                '固定帳票出力
                sbPrintKoteiReport(e)
            Case 1
                '縦帳票出力
                sbPrintVerticalReport(e)
            Case 2
                '横帳票出力
                sbPrintHorizontalReport(e)
            Case 3
                '両方帳票出力
                sbPrintBothReport(e)
        End Select

        ' Trace for three pages. When the counting pass ends, it has already switched to
        ' PRINT_MODE and reset mintNowPage to 0, so 001 is recorded. Print page 1 leaves
        ' mintNowPage at 2 and records 002, page 2 records 003, and page 3 switches to FINISH_MODE
        ' and records nothing.
        If menumPrintMode <> PRINT_MODE.PRINTER AndAlso _
           mOperationMode = OPERATION_MODE.PRINT_MODE Then
            Dim intFileNo As Integer = IIf(mintNowPage = 0, 1, mintNowPage)

            Dim strTmpName As String = mstrFileNameBase & intFileNo.ToString("000") & TEMP_FILE_EXT
            mstrFileName.Add(strTmpName)

        End If

    End Sub

    ''' <summary>
    ''' Fixed report: always exactly one page. Every item is placed at its layout position plus the
    ''' page margin and drawn once. CheckNewPage clears both break flags for this type, so nothing
    ''' past the margin breaks the page. The counting pass counts the page and leaves by throwing
    ''' mPageCountException; the print pass ends in FINISH_MODE.
    ''' </summary>
    Private Sub sbPrintKoteiReport(ByRef e As PrintPageEventArgs)
        Try
            Dim lngPrintCount As Long = 0

            ' First call of a pass. The counting pass counts this page; the print pass clears the
            ' row and column state again before drawing.
            If mintNowPage = 0 Then
                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                Else
                    MsbInitParameter(False)
                End If
                mintNowPage = mintNowPage + 1
            End If

            For lngPrintCount = 0 To mstrPrintItemInfo.Length - 1

                'Pdfへ出力する汎用的項目情報を取得する
                MsbSetPrintPageInfo(mstrPrintItemInfo(lngPrintCount), mLstcItem)

                mLintTop = MfnCInt(mLstcItem.TopPoint)
                mLintBottom = MfnCInt(mLstcItem.BottomPoint)
                mLintLeft = MfnCInt(mLstcItem.LeftPoint)
                mLintRight = MfnCInt(mLstcItem.RightPoint)
                mLintTop = mLintTop + e.MarginBounds.Top
                mLintBottom = mLintBottom + e.MarginBounds.Top
                mLintLeft = mLintLeft + e.MarginBounds.Left
                mLintRight = mLintRight + e.MarginBounds.Left

                '塗りつぶしコントロール取得
                mLstrFillColorA = mLstcItem.LineColorA
                mLstrFillColorR = mLstcItem.LineColorR
                mLstrFillColorG = mLstcItem.LineColorG
                mLstrFillColorB = mLstcItem.LineColorB
                'Collection対応
                MsbGetLineColorData(mLstcItem.ControlName, mLstcItem.LineColorA, _
                                mLstcItem.LineColorR, _
                                mLstcItem.LineColorG, _
                                mLstcItem.LineColorB)

                ' MsbGetLineColorData has just overwritten these fields from LineColorData if a
                ' 12-character entry matched the item name. Otherwise the layout's own three-digit
                ' parts are parsed.
                mLintLineColorA = MfnCInt(mLstcItem.LineColorA)
                mLintLineColorR = MfnCInt(mLstcItem.LineColorR)
                mLintLineColorG = MfnCInt(mLstcItem.LineColorG)
                mLintLineColorB = MfnCInt(mLstcItem.LineColorB)

                'Collection対応
                MsbGetFillColorData(mLstcItem.ControlName, mLstcItem.FillColorA, _
                                mLstcItem.FillColorR, _
                                mLstcItem.FillColorG, _
                                mLstcItem.FillColorB)

                mLintFillColorA = MfnCInt(mLstcItem.FillColorA)
                mLintFillColorR = MfnCInt(mLstcItem.FillColorR)
                mLintFillColorG = MfnCInt(mLstcItem.FillColorG)
                mLintFillColorB = MfnCInt(mLstcItem.FillColorB)

                ' Parsed as a whole number, so a value the Integer parse rejects reads as 0 and
                ' hides the line or frame.
                mLsngLineBold = MfnCInt(mLstcItem.LineBold)

                'Collection対応
                MsbGetFontColorData(mLstcItem.ControlName, mLstcItem.ForeColorA, _
                                mLstcItem.ForeColorR, _
                                mLstcItem.ForeColorG, _
                                mLstcItem.ForeColorB)


                mLintForeColorA = MfnCInt(mLstcItem.ForeColorA)
                mLintForeColorR = MfnCInt(mLstcItem.ForeColorR)
                mLintForeColorG = MfnCInt(mLstcItem.ForeColorG)
                mLintForeColorB = MfnCInt(mLstcItem.ForeColorB)

                '内容物があればフォント名を取得
                '内容がなくても、フォント名を取得
                mLstrFontName = mLstcItem.FontName.Trim

                'Collection対応
                MsbGetFontSizeData(mLstcItem.ControlName, mLstcItem.FontSize)
                '画面のNEXT開始倍率で有る場合はファクターを設定
                mLsngFontSize = MfnCInt(mLstcItem.FontSize) * MintDispRatio / 100 / MdlePageRatio

                mLintStringFormatNo = MfnCInt(mLstcItem.StringFormat)
                mLintAutoCrlf = MfnCInt(mLstcItem.AutoCrlf)
                mLintFontStyle = MfnCInt(mLstcItem.FontBold)

                ' Only 1 means bold; every other value, blank included, gives regular.
                Select Case mLintFontStyle
                    Case 1
                        mLFontStyle = FontStyle.Bold
                    Case Else
                        mLFontStyle = FontStyle.Regular
                End Select

                ' DrawProc takes its colours, font, style and box from the fields set above rather
                ' than from parameters.
                DrawProc(e, mLstcItem.ControlId.Trim)

            Next

            ' One page only, whatever was drawn.
            e.HasMorePages = False

            ' End of the counting pass: switch to printing, reset the counters but keep the total,
            ' and throw to leave the walker. The Catch below swallows the throw, and the Finally
            ' still releases the pen, brush and font.
            If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                mOperationMode = OPERATION_MODE.PRINT_MODE
                MsbInitParameter(False)
                '強制的にprintpageメソッドを抜けます
                Throw mPageCountException
            ElseIf mOperationMode = OPERATION_MODE.PRINT_MODE Then
                mOperationMode = OPERATION_MODE.FINISH_MODE
            End If

        Catch pce As PageCountException
            '何もしない
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally

            ReleaseParameter()

        End Try

    End Sub

    ''' <summary>
    ''' Vertical list report: each list row is one block, placed below the last and offset by the
    ''' item's own height times the block's position on the page. Items with Repeat 0 are drawn only
    ''' with the first block of each page, because intPageCnt is local and starts at 0 on every
    ''' call. A page ends at the last row, after PageMaxRow blocks, or when an item passes the
    ''' bottom margin. The row to resume from is kept in mintStartDataRow for the next PrintPage.
    ''' </summary>
    Private Sub sbPrintVerticalReport(ByRef e As PrintPageEventArgs)

        'BlockHeightを取得
        Dim intBlockHeight As Integer = 0
        Dim intPageCnt As Integer = 0
        Dim lngPrintCount As Long = 0

        Try

            ' First call of a pass. The counting pass counts page 1, the print pass clears the
            ' state left by the counting pass, and both start the walk at row 0.
            If mintNowPage = 0 Then

                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                Else
                    MsbInitParameter(False)
                End If

                mintNowPage = mintNowPage + 1

                ' PageMaxRow 0 means the block limit allows every list row on one page; the margin
                ' check can still break it.
                If mintMaxPageRow = 0 Then
                    mintMaxPageRow = mdtPrintListData.Rows.Count
                End If

                If mintMaxPageCol = 0 Then
                    mintMaxPageCol = mdtPrintListData.Columns.Count
                End If

                mintStartDataRow = 0
            End If

            mblnNewPageFlag = False
            mblnNewPageTateFlag = False
            mblnNewPageYokoFlag = False

            ' For Me.mintNowDataRow stores the loop row in the field that MsbDrawString reads.
            For Me.mintNowDataRow = mintStartDataRow To mdtPrintListData.Rows.Count - 1

                '印刷対象数分だけ処理を繰り返す
                For lngPrintCount = 0 To mstrPrintItemInfo.Length - 1

                    'Pdfへ出力する汎用的項目情報を取得する
                    MsbSetPrintPageInfo(mstrPrintItemInfo(lngPrintCount), mLstcItem)

                    '縦帳票の場合は、明細でないコントロールは。１ページ目だけ印刷
                    If intPageCnt > 0 AndAlso MfnCInt(mLstcItem.Repeat) = 0 Then
                        Continue For
                    End If

                    mLintTop = MfnCInt(mLstcItem.TopPoint)
                    mLintBottom = MfnCInt(mLstcItem.BottomPoint)
                    mLintLeft = MfnCInt(mLstcItem.LeftPoint)
                    mLintRight = MfnCInt(mLstcItem.RightPoint)

                    ' Block height is taken per item. An item from 300 to 350 is 50 tall, so in
                    ' the third block (intPageCnt 2) it is drawn from 400 to 450.
                    intBlockHeight = MfnCInt(mLstcItem.BottomPoint) - MfnCInt(mLstcItem.TopPoint)
                    mLintTop = mLintTop + e.MarginBounds.Top + (intBlockHeight * intPageCnt)
                    mLintBottom = mLintBottom + e.MarginBounds.Top + (intBlockHeight * intPageCnt)
                    mLintLeft = mLintLeft + e.MarginBounds.Left
                    mLintRight = mLintRight + e.MarginBounds.Left

                    '塗りつぶしコントロール取得
                    mLstrFillColorA = mLstcItem.LineColorA
                    mLstrFillColorR = mLstcItem.LineColorR
                    mLstrFillColorG = mLstcItem.LineColorG
                    mLstrFillColorB = mLstcItem.LineColorB
                    'Collection対応
                    MsbGetLineColorData(mLstcItem.ControlName, mLstcItem.LineColorA, _
                                    mLstcItem.LineColorR, _
                                    mLstcItem.LineColorG, _
                                    mLstcItem.LineColorB)

                    mLintLineColorA = MfnCInt(mLstcItem.LineColorA)
                    mLintLineColorR = MfnCInt(mLstcItem.LineColorR)
                    mLintLineColorG = MfnCInt(mLstcItem.LineColorG)
                    mLintLineColorB = MfnCInt(mLstcItem.LineColorB)

                    'Collection対応
                    MsbGetFillColorData(mLstcItem.ControlName, mLstcItem.FillColorA, _
                                    mLstcItem.FillColorR, _
                                    mLstcItem.FillColorG, _
                                    mLstcItem.FillColorB)

                    mLintFillColorA = MfnCInt(mLstcItem.FillColorA)
                    mLintFillColorR = MfnCInt(mLstcItem.FillColorR)
                    mLintFillColorG = MfnCInt(mLstcItem.FillColorG)
                    mLintFillColorB = MfnCInt(mLstcItem.FillColorB)

                    mLsngLineBold = MfnCInt(mLstcItem.LineBold)

                    'Collection対応
                    MsbGetFontColorData(mLstcItem.ControlName, mLstcItem.ForeColorA, _
                                    mLstcItem.ForeColorR, _
                                    mLstcItem.ForeColorG, _
                                    mLstcItem.ForeColorB)


                    mLintForeColorA = MfnCInt(mLstcItem.ForeColorA)
                    mLintForeColorR = MfnCInt(mLstcItem.ForeColorR)
                    mLintForeColorG = MfnCInt(mLstcItem.ForeColorG)
                    mLintForeColorB = MfnCInt(mLstcItem.ForeColorB)

                    '内容物があればフォント名を取得
                    '内容がなくても、フォント名を取得
                    mLstrFontName = mLstcItem.FontName.Trim

                    'Collection対応
                    MsbGetFontSizeData(mLstcItem.ControlName, mLstcItem.FontSize)
                    '画面のNEXT開始倍率で有る場合はファクターを設定
                    mLsngFontSize = MfnCInt(mLstcItem.FontSize) * MintDispRatio / 100 / MdlePageRatio

                    mLintStringFormatNo = MfnCInt(mLstcItem.StringFormat)
                    mLintAutoCrlf = MfnCInt(mLstcItem.AutoCrlf)
                    mLintFontStyle = MfnCInt(mLstcItem.FontBold)

                    Select Case mLintFontStyle
                        Case 1
                            mLFontStyle = FontStyle.Bold
                        Case Else
                            mLFontStyle = FontStyle.Regular
                    End Select

                    DrawProc(e, mLstcItem.ControlId.Trim)

                Next

                ' An item passed the bottom margin while this row was drawn. The row starts the
                ' next page, and any of its items drawn before the overflow also stay on this one.
                If mblnNewPageTateFlag Then
                    mintStartDataRow = mintNowDataRow
                    Exit For
                End If

                ' The last row has been drawn, so the report ends with this page.
                If mintNowDataRow + 1 > mdtPrintListData.Rows.Count - 1 Then
                    Exit For
                End If

                ' With PageMaxRow 5 this fires after the fifth block (intPageCnt 4), and the next
                ' page starts at the following row.
                If intPageCnt + 1 > mintMaxPageRow - 1 Then
                    mintStartDataRow = mintNowDataRow + 1
                    mblnNewPageTateFlag = True
                    Exit For
                Else
                    intPageCnt = intPageCnt + 1
                End If


            Next

            ' mintNowPage counts the next page in both passes; only the counting pass adds it to
            ' the total.
            If mblnNewPageTateFlag Then

                mintNowPage = mintNowPage + 1
                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                End If

                ' HasMorePages True makes PrintDocument raise PrintPage again, and this walker
                ' resumes at mintStartDataRow.
                e.HasMorePages = True

            Else
                e.HasMorePages = False

                ' Same end-of-pass handling as the fixed report.
                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mOperationMode = OPERATION_MODE.PRINT_MODE
                    MsbInitParameter(False)
                    '強制的にprintpageメソッドを抜けます
                    Throw mPageCountException
                ElseIf mOperationMode = OPERATION_MODE.PRINT_MODE Then
                    mOperationMode = OPERATION_MODE.FINISH_MODE
                End If

            End If

        Catch pce As PageCountException
            '何もしない
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally

            ReleaseParameter()

        End Try

    End Sub

    ''' <summary>
    ''' Horizontal report: the mirror of the vertical walker. Each list row becomes a block placed
    ''' to the right of the last, offset by the item's own width. MfnGetPrintDataHorizontal supplies
    ''' the values, one list row per block. The number of blocks per page comes from PageMaxRow, a
    ''' break on the right margin comes through the Yoko flag, and resuming works as in the vertical
    ''' report.
    ''' </summary>
    Private Sub sbPrintHorizontalReport(ByRef e As PrintPageEventArgs)
        'BlockWidthを取得
        Dim intBlockWidth As Integer = 0
        Dim intPageCnt As Integer = 0
        Dim lngPrintCount As Long = 0

        Try

            If mintNowPage = 0 Then
                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                Else
                    MsbInitParameter(False)
                End If

                mintNowPage = mintNowPage + 1

                If mintMaxPageRow = 0 Then
                    mintMaxPageRow = mdtPrintListData.Rows.Count
                End If

                If mintMaxPageCol = 0 Then
                    mintMaxPageCol = mdtPrintListData.Columns.Count
                End If

                mintStartDataRow = 0
            End If

            mblnNewPageFlag = False
            mblnNewPageTateFlag = False
            mblnNewPageYokoFlag = False

            For Me.mintNowDataRow = mintStartDataRow To mdtPrintListData.Rows.Count - 1

                '印刷対象数分だけ処理を繰り返す
                For lngPrintCount = 0 To mstrPrintItemInfo.Length - 1

                    'Pdfへ出力する汎用的項目情報を取得する
                    MsbSetPrintPageInfo(mstrPrintItemInfo(lngPrintCount), mLstcItem)

                    '横帳票の場合は、明細でないコントロールは。１ページ目だけ印刷
                    If intPageCnt > 0 AndAlso MfnCInt(mLstcItem.Repeat) = 0 Then
                        Continue For
                    End If

                    mLintTop = MfnCInt(mLstcItem.TopPoint)
                    mLintBottom = MfnCInt(mLstcItem.BottomPoint)
                    mLintLeft = MfnCInt(mLstcItem.LeftPoint)
                    mLintRight = MfnCInt(mLstcItem.RightPoint)

                    ' Example: an item from 100 to 400 is 300 wide, so in the second block
                    ' (intPageCnt 1) it spans 400 to 700.
                    intBlockWidth = MfnCInt(mLstcItem.RightPoint) - MfnCInt(mLstcItem.LeftPoint)
                    mLintTop = mLintTop + e.MarginBounds.Top
                    mLintBottom = mLintBottom + e.MarginBounds.Top
                    mLintLeft = mLintLeft + e.MarginBounds.Left + (intBlockWidth * intPageCnt)
                    mLintRight = mLintRight + e.MarginBounds.Left + (intBlockWidth * intPageCnt)

                    '塗りつぶしコントロール取得
                    mLstrFillColorA = mLstcItem.LineColorA
                    mLstrFillColorR = mLstcItem.LineColorR
                    mLstrFillColorG = mLstcItem.LineColorG
                    mLstrFillColorB = mLstcItem.LineColorB
                    'Collection対応
                    MsbGetLineColorData(mLstcItem.ControlName, mLstcItem.LineColorA, _
                                    mLstcItem.LineColorR, _
                                    mLstcItem.LineColorG, _
                                    mLstcItem.LineColorB)

                    mLintLineColorA = MfnCInt(mLstcItem.LineColorA)
                    mLintLineColorR = MfnCInt(mLstcItem.LineColorR)
                    mLintLineColorG = MfnCInt(mLstcItem.LineColorG)
                    mLintLineColorB = MfnCInt(mLstcItem.LineColorB)

                    'Collection対応
                    MsbGetFillColorData(mLstcItem.ControlName, mLstcItem.FillColorA, _
                                    mLstcItem.FillColorR, _
                                    mLstcItem.FillColorG, _
                                    mLstcItem.FillColorB)

                    mLintFillColorA = MfnCInt(mLstcItem.FillColorA)
                    mLintFillColorR = MfnCInt(mLstcItem.FillColorR)
                    mLintFillColorG = MfnCInt(mLstcItem.FillColorG)
                    mLintFillColorB = MfnCInt(mLstcItem.FillColorB)

                    mLsngLineBold = MfnCInt(mLstcItem.LineBold)

                    'Collection対応
                    MsbGetFontColorData(mLstcItem.ControlName, mLstcItem.ForeColorA, _
                                    mLstcItem.ForeColorR, _
                                    mLstcItem.ForeColorG, _
                                    mLstcItem.ForeColorB)


                    mLintForeColorA = MfnCInt(mLstcItem.ForeColorA)
                    mLintForeColorR = MfnCInt(mLstcItem.ForeColorR)
                    mLintForeColorG = MfnCInt(mLstcItem.ForeColorG)
                    mLintForeColorB = MfnCInt(mLstcItem.ForeColorB)

                    '内容物があればフォント名を取得
                    '内容がなくても、フォント名を取得
                    mLstrFontName = mLstcItem.FontName.Trim

                    'Collection対応
                    MsbGetFontSizeData(mLstcItem.ControlName, mLstcItem.FontSize)
                    '画面のNEXT開始倍率で有る場合はファクターを設定
                    mLsngFontSize = MfnCInt(mLstcItem.FontSize) * MintDispRatio / 100 / MdlePageRatio

                    mLintStringFormatNo = MfnCInt(mLstcItem.StringFormat)
                    mLintAutoCrlf = MfnCInt(mLstcItem.AutoCrlf)
                    mLintFontStyle = MfnCInt(mLstcItem.FontBold)

                    Select Case mLintFontStyle
                        Case 1
                            mLFontStyle = FontStyle.Bold
                        Case Else
                            mLFontStyle = FontStyle.Regular
                    End Select

                    DrawProc(e, mLstcItem.ControlId.Trim)

                Next
                ' A right-margin overflow in this row: the row is drawn again, first, on the next
                ' page.
                If mblnNewPageYokoFlag Then
                    mintStartDataRow = mintNowDataRow
                    Exit For
                End If

                If mintNowDataRow + 1 > mdtPrintListData.Rows.Count - 1 Then
                    Exit For
                End If

                If intPageCnt + 1 > mintMaxPageRow - 1 Then
                    mintStartDataRow = mintNowDataRow + 1
                    mblnNewPageYokoFlag = True
                    Exit For
                Else
                    intPageCnt = intPageCnt + 1
                End If

            Next

            If mblnNewPageYokoFlag Then
                mintNowPage = mintNowPage + 1
                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                End If

                e.HasMorePages = True

            Else
                e.HasMorePages = False

                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mOperationMode = OPERATION_MODE.PRINT_MODE
                    MsbInitParameter(False)
                    '強制的にprintpageメソッドを抜けます
                    Throw mPageCountException
                ElseIf mOperationMode = OPERATION_MODE.PRINT_MODE Then
                    mOperationMode = OPERATION_MODE.FINISH_MODE
                End If
            End If

        Catch pce As PageCountException
            '何もしない
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally

            ReleaseParameter()

        End Try

    End Sub

    ''' <summary>
    ''' Matrix report: list cells laid out in a grid of item-sized blocks, with optional column
    ''' headers above, row headers on the left, a corner cell, and frozen rows or columns repeated
    ''' on later pages. Non-repeating items are drawn once at their layout place. Each repeating
    ''' item walks the grid from mintStartDataRow and mintStartDataCol, row-first or column-first,
    ''' until the data ends, PageMaxRow or PageMaxCol is reached, or an item passes a margin. The
    ''' counting pass also records each page's span in _stcRunPageInfo for the frozen rows of the
    ''' next page.
    ''' </summary>
    Private Sub sbPrintBothReport(ByRef e As PrintPageEventArgs)

        'PrintPageイベント発生中に行コントロール幅、列コントロールの高さを取得
        Dim lngPrintCount As Long = 0
        ' Block height and width come from the current item's layout box, so each grid step equals
        ' the item's size.
        Dim intRowBlockHeight As Integer = 0
        Dim intColBlockWidth As Integer = 0
        Dim intRowBlockWidth As Integer = 0
        Dim intColBlockHeight As Integer = 0
        ' Grid counters are local, so every page starts its grid at 0. The header offsets
        ' intYHeader and intXHeader stay 0 until a header is drawn.
        Dim intY As Integer = 0
        Dim intX As Integer = 0
        Dim intYHeader As Integer = 0
        Dim intXHeader As Integer = 0
        Dim intMatrixCntY As Integer = 0
        Dim intMatrixCntX As Integer = 0
        Dim intX_LoopCnt As Integer
        Dim intY_LoopCnt As Integer

        Dim blnBreakTate As Boolean = False
        Dim blnBreakYko As Boolean = False

        Try

            ' First call of a pass: both the row and the column start go back to 0.
            If mintNowPage = 0 Then

                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                Else
                    MsbInitParameter(False)
                End If

                mintNowPage = mintNowPage + 1

                If mintMaxPageRow = 0 Then
                    mintMaxPageRow = mdtPrintListData.Rows.Count
                End If

                If mintMaxPageCol = 0 Then
                    mintMaxPageCol = mdtPrintListData.Columns.Count
                End If

                mintStartDataRow = 0
                mintStartDataCol = 0
            End If

            mblnNewPageFlag = False
            mblnNewPageTateFlag = False
            mblnNewPageYokoFlag = False

            '印刷対象数分だけ処理を繰り返す
            For lngPrintCount = 0 To mstrPrintItemInfo.Length - 1

                'Pdfへ出力する汎用的項目情報を取得する
                MsbSetPrintPageInfo(mstrPrintItemInfo(lngPrintCount), mLstcItem)

                mLintTop = MfnCInt(mLstcItem.TopPoint)
                mLintBottom = MfnCInt(mLstcItem.BottomPoint)
                mLintLeft = MfnCInt(mLstcItem.LeftPoint)
                mLintRight = MfnCInt(mLstcItem.RightPoint)

                intRowBlockHeight = MfnCInt(mLstcItem.BottomPoint) - MfnCInt(mLstcItem.TopPoint)
                intColBlockWidth = MfnCInt(mLstcItem.RightPoint) - MfnCInt(mLstcItem.LeftPoint)

                '塗りつぶしコントロール取得
                mLstrFillColorA = mLstcItem.LineColorA
                mLstrFillColorR = mLstcItem.LineColorR
                mLstrFillColorG = mLstcItem.LineColorG
                mLstrFillColorB = mLstcItem.LineColorB
                'Collection対応
                MsbGetLineColorData(mLstcItem.ControlName, mLstcItem.LineColorA, _
                                mLstcItem.LineColorR, _
                                mLstcItem.LineColorG, _
                                mLstcItem.LineColorB)

                mLintLineColorA = MfnCInt(mLstcItem.LineColorA)
                mLintLineColorR = MfnCInt(mLstcItem.LineColorR)
                mLintLineColorG = MfnCInt(mLstcItem.LineColorG)
                mLintLineColorB = MfnCInt(mLstcItem.LineColorB)

                'Collection対応
                MsbGetFillColorData(mLstcItem.ControlName, mLstcItem.FillColorA, _
                                mLstcItem.FillColorR, _
                                mLstcItem.FillColorG, _
                                mLstcItem.FillColorB)

                mLintFillColorA = MfnCInt(mLstcItem.FillColorA)
                mLintFillColorR = MfnCInt(mLstcItem.FillColorR)
                mLintFillColorG = MfnCInt(mLstcItem.FillColorG)
                mLintFillColorB = MfnCInt(mLstcItem.FillColorB)

                mLsngLineBold = MfnCInt(mLstcItem.LineBold)

                'Collection対応
                MsbGetFontColorData(mLstcItem.ControlName, mLstcItem.ForeColorA, _
                                mLstcItem.ForeColorR, _
                                mLstcItem.ForeColorG, _
                                mLstcItem.ForeColorB)


                mLintForeColorA = MfnCInt(mLstcItem.ForeColorA)
                mLintForeColorR = MfnCInt(mLstcItem.ForeColorR)
                mLintForeColorG = MfnCInt(mLstcItem.ForeColorG)
                mLintForeColorB = MfnCInt(mLstcItem.ForeColorB)

                '内容物があればフォント名を取得
                '内容がなくても、フォント名を取得
                mLstrFontName = mLstcItem.FontName.Trim

                'Collection対応
                MsbGetFontSizeData(mLstcItem.ControlName, mLstcItem.FontSize)
                '画面のNEXT開始倍率で有る場合はファクターを設定
                mLsngFontSize = MfnCInt(mLstcItem.FontSize) * MintDispRatio / 100 / MdlePageRatio

                mLintStringFormatNo = MfnCInt(mLstcItem.StringFormat)
                mLintAutoCrlf = MfnCInt(mLstcItem.AutoCrlf)
                mLintFontStyle = MfnCInt(mLstcItem.FontBold)

                Select Case mLintFontStyle
                    Case 1
                        mLFontStyle = FontStyle.Bold
                    Case Else
                        mLFontStyle = FontStyle.Regular
                End Select

                ' Repeat 0 items are drawn at their layout place on every page, with no block
                ' offset and no width adjustment.
                If MfnCInt(mLstcItem.Repeat) = 0 Then
                    '非繰り返しアイテムの場合

                    mLintTop = mLintTop + e.MarginBounds.Top
                    mLintBottom = mLintBottom + e.MarginBounds.Top
                    mLintLeft = mLintLeft + e.MarginBounds.Left
                    mLintRight = mLintRight + e.MarginBounds.Left

                    mLintWidthDiff = 0
                    mLintHeightDiff = 0

                    DrawProc(e, mLstcItem.ControlId.Trim)

                Else
                    '繰り返しアイテムの場合

                    ' PageCount処理時にRunlistを作成する
                    If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                        ' The first page recreates the list, and each later page grows it by one
                        ' element. StartRow and StartCol record where this page's walk begins.
                        If mintNowPage = 1 Then
                            _stcRunPageInfo = New mstcRunPageInfo(0) {}
                        Else
                            ReDim Preserve _stcRunPageInfo(_stcRunPageInfo.Length)
                        End If
                        _stcRunPageInfo(mintNowPage - 1).StartRow = mintStartDataRow
                        _stcRunPageInfo(mintNowPage - 1).StartCol = mintStartDataCol
                    End If

                    '印刷順 0:行優先、1：列優先
                    If mintPrintOrder = 0 Then

                        'ヘッダー判定
                        If intMatrixCntY = 0 AndAlso intMatrixCntX = 0 AndAlso _
                            menumRowHeader <> HEADER_DISP.NO_HEADER AndAlso menumColHeader <> HEADER_DISP.NO_HEADER Then
                            ' Corner cell, drawn only when both headers are on and the grid is
                            ' still at (0,0). It keeps the item's TextString and sets both header
                            ' offsets to one block, which moves the data one block down and one
                            ' block right.
                            intYHeader = intRowBlockHeight
                            intXHeader = intColBlockWidth

                            mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top
                            mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top
                            mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left
                            mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left

                            DrawProc(e, mLstcItem.ControlId.Trim, True, True)
                        End If

                        '1ページ目以降は画面固定用のヘッダー内容を出力
                        If mintNowPage > 1 AndAlso mintStartDataRow > 0 Then

                            ' Frozen rows come back only on pages that continue downwards, that
                            ' is, with a start row above 0. Their cells span the previous page's
                            ' columns taken from _stcRunPageInfo, which the counting pass filled,
                            ' and each cell is drawn with VFrozenRow so its text comes from that
                            ' list row.
                            For intY_LoopCnt = 0 To mintFrozenRowCnt - 1

                                mLintWidthDiff = 0
                                '2行目以降は行ヘッダー
                                If intMatrixCntX = 0 AndAlso menumRowHeader <> HEADER_DISP.NO_HEADER Then
                                    intX = intColBlockWidth

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff

                                    ' Column-width rule used by every matrix cell below. The value
                                    ' -1 means there is no table, and a width of 0 or less from
                                    ' the table also falls back to the item width. Example with
                                    ' item width 200: a table width of 300 makes the cell 300 wide
                                    ' and mLintWidthDiff 100; a next width of 150 starts that cell
                                    ' 100 further right and leaves mLintWidthDiff at 50.
                                    intRowBlockWidth = -1
                                    '一覧データが存在する場合
                                    If mdtColWidthData IsNot Nothing Then
                                        intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(intY_LoopCnt)(0))
                                    End If
                                    '一覧データが存在しない場合
                                    If intRowBlockWidth <= 0 Then
                                        intRowBlockWidth = mLintRight - mLintLeft
                                    End If
                                    If intRowBlockWidth > 0 Then
                                        mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    End If

                                    DrawProc(e, mLstcItem.ControlId.Trim, True)
                                End If
                                intMatrixCntX = 0

                                mLintWidthDiff = 0
                                mblnNewPageYokoFlag = False

                                ' Index mintNowPage - 2 is the previous page's entry.
                                For Me.mintNowDataCol = _stcRunPageInfo(mintNowPage - 2).StartCol To _stcRunPageInfo(mintNowPage - 2).EndCol - 1

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff

                                    intRowBlockWidth = -1
                                    '一覧データが存在する場合
                                    If mdtColWidthData IsNot Nothing Then
                                        intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(mintNowDataCol)(0))
                                    End If
                                    '一覧データが存在しない場合
                                    If intRowBlockWidth <= 0 Then
                                        intRowBlockWidth = mLintRight - mLintLeft
                                    End If
                                    If intRowBlockWidth > 0 Then
                                        mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    End If

                                    DrawProc(e, mLstcItem.ControlId.Trim, False, False, intY_LoopCnt)
                                    intMatrixCntX = intMatrixCntX + 1
                                Next
                                intMatrixCntY = intMatrixCntY + 1
                            Next

                        End If

                        ' Row-first walk: each list row is a grid line, with the column-header
                        ' line drawn above the first one on each page.
                        For Me.mintNowDataRow = mintStartDataRow To mdtPrintListData.Rows.Count - 1

                            mblnNewPageYokoFlag = False
                            intMatrixCntX = 0
                            mLintWidthDiff = 0

                            '列ヘッダーコントロールの印字
                            If intMatrixCntY = 0 AndAlso menumColHeader <> HEADER_DISP.NO_HEADER Then
                                ' Column headers push every data line one block down through
                                ' intYHeader.
                                intYHeader = intRowBlockHeight

                                '２ページ目以降で固定ヘッダー列が存在する場合
                                If mintNowPage > 1 AndAlso mintStartDataCol > 0 Then
                                    ' On pages that continue to the right, the frozen column
                                    ' headers come first. Each takes its text from header row
                                    ' intX_LoopCnt and uses up a grid slot, so fewer data columns
                                    ' fit: with PageMaxCol 4 and one frozen column, three data
                                    ' headers follow.
                                    For intX_LoopCnt = 0 To mintFrozenColCnt - 1

                                        mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                        mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                        mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff
                                        mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff

                                        intRowBlockWidth = -1
                                        '一覧データが存在する場合
                                        If mdtColWidthData IsNot Nothing Then
                                            intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(intX_LoopCnt)(0))
                                        End If
                                        '一覧データが存在しない場合
                                        If intRowBlockWidth <= 0 Then
                                            intRowBlockWidth = mLintRight - mLintLeft
                                        End If
                                        If intRowBlockWidth > 0 Then
                                            mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                            mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        End If

                                        DrawProc(e, mLstcItem.ControlId.Trim, False, True, , intX_LoopCnt)

                                        intMatrixCntX = intMatrixCntX + 1
                                    Next

                                    mblnNewPageYokoFlag = False
                                End If

                                '次ページ以降の列ヘッダーの場合は、null
                                For Me.mintNowDataCol = mintStartDataCol To mdtColHeaderData.Rows.Count - 1

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intXHeader + mLintWidthDiff
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intXHeader + mLintWidthDiff

                                    intRowBlockWidth = -1
                                    '一覧データが存在する場合
                                    If mdtColWidthData IsNot Nothing Then
                                        intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(mintNowDataCol)(0))
                                    End If
                                    '一覧データが存在しない場合
                                    If intRowBlockWidth <= 0 Then
                                        intRowBlockWidth = mLintRight - mLintLeft
                                    End If
                                    If intRowBlockWidth > 0 Then
                                        mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    End If

                                    ' The header line obeys the same PageMaxCol limit as the data
                                    ' lines, counting frozen columns.
                                    DrawProc(e, mLstcItem.ControlId.Trim, False, True)
                                    intMatrixCntX = intMatrixCntX + 1

                                    'ページを超えて列が増えた場合は終了
                                    If mblnNewPageYokoFlag OrElse intMatrixCntX > mintMaxPageCol - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Reset before the data line, so that the header widths do not shift
                            ' the cells.
                            mLintWidthDiff = 0
                            intMatrixCntX = 0
                            mblnNewPageYokoFlag = False

                            '2ページ目以降で固定ヘッダー列が存在する場合
                            If mintNowPage > 1 AndAlso mintStartDataCol > 0 Then
                                ' Frozen column cells of this row, each reading list column
                                ' intX_LoopCnt through VFrozenCol, placed before the scrolling
                                ' columns.
                                For intX_LoopCnt = 0 To mintFrozenColCnt - 1
                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff

                                    intRowBlockWidth = -1
                                    '一覧データが存在する場合
                                    If mdtColWidthData IsNot Nothing Then
                                        intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(intX_LoopCnt)(0))
                                    End If
                                    '一覧データが存在しない場合
                                    If intRowBlockWidth <= 0 Then
                                        intRowBlockWidth = mLintRight - mLintLeft
                                    End If
                                    If intRowBlockWidth > 0 Then
                                        mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    End If

                                    DrawProc(e, mLstcItem.ControlId.Trim, False, False, , intX_LoopCnt)
                                    intMatrixCntX = intMatrixCntX + 1
                                Next
                            End If

                            mblnNewPageYokoFlag = False

                            ' Scrolling columns of the row, starting at the column this page
                            ' resumes from.
                            For Me.mintNowDataCol = mintStartDataCol To mdtPrintListData.Columns.Count - 1

                                ' The row header goes only in the first grid slot. intX then holds
                                ' one block width, which moves the cells to its right.
                                If intMatrixCntX = 0 AndAlso menumRowHeader <> HEADER_DISP.NO_HEADER Then
                                    intX = intColBlockWidth

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + mLintWidthDiff

                                    intRowBlockWidth = -1
                                    '一覧データが存在する場合
                                    If mdtColWidthData IsNot Nothing Then
                                        intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(mintNowDataCol)(0))
                                    End If
                                    '一覧データが存在しない場合
                                    If intRowBlockWidth <= 0 Then
                                        intRowBlockWidth = mLintRight - mLintLeft
                                    End If
                                    If intRowBlockWidth > 0 Then
                                        mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                        mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    End If

                                    DrawProc(e, mLstcItem.ControlId.Trim, True)
                                End If

                                '印刷対象がヘッダーじゃなかった場合、座標を追加
                                mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff
                                mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX + mLintWidthDiff

                                intRowBlockWidth = -1
                                '一覧データが存在する場合
                                If mdtColWidthData IsNot Nothing Then
                                    intRowBlockWidth = MfnCIntEx(mdtColWidthData.Rows(mintNowDataCol)(0))
                                End If
                                '一覧データが存在しない場合
                                If intRowBlockWidth <= 0 Then
                                    intRowBlockWidth = mLintRight - mLintLeft
                                End If
                                If intRowBlockWidth > 0 Then
                                    mLintWidthDiff = mLintWidthDiff + (intRowBlockWidth - (mLintRight - mLintLeft))
                                    mLintRight = mLintRight + (intRowBlockWidth - (mLintRight - mLintLeft))
                                End If

                                DrawProc(e, mLstcItem.ControlId.Trim)

                                'Y軸方向のページまたがりが発生している場合処理を中止する。
                                If mblnNewPageTateFlag Then
                                    Exit For
                                End If

                                'X軸方向のページまたがりが発生している場合処理を中止する。
                                If mblnNewPageYokoFlag Then
                                    Exit For
                                End If

                                'まだ列が存在する場合は項目をインクリメント
                                intMatrixCntX = intMatrixCntX + 1
                                ' After the last list column the row ends. Otherwise PageMaxCol
                                ' slots end it with a planned break (blnBreakYko), which means the
                                ' next page starts after this column rather than at it.
                                If mintNowDataCol + 1 > mdtPrintListData.Columns.Count - 1 Then
                                    'データの列が存在しないため終了
                                    Exit For
                                ElseIf intMatrixCntX > mintMaxPageCol - 1 Then
                                    blnBreakYko = True
                                    mblnNewPageYokoFlag = True
                                    Exit For
                                End If

                            Next

                            ' A bottom overflow in this row ends the grid, and the row is drawn
                            ' again on the next page.
                            If mblnNewPageTateFlag Then
                                Exit For
                            End If

                            intMatrixCntY = intMatrixCntY + 1

                            ' The same rule for rows: the last list row ends the walk, and
                            ' PageMaxRow lines end it with a planned break.
                            If mintNowDataRow + 1 > mdtPrintListData.Rows.Count - 1 Then
                                'データの行が存在しないため終了
                                Exit For
                            ElseIf intMatrixCntY > mintMaxPageRow - 1 Then
                                blnBreakTate = True
                                mblnNewPageTateFlag = True
                                Exit For
                            End If
                        Next

                        ' Next start. A downward break alone moves the start row (past this row
                        ' for a planned break, at it after an overflow) and keeps the column
                        ' start. Any rightward break returns to row 0 and moves the column start,
                        ' and this rule wins when both flags are set.
                        If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                            '次のページ始点を設定
                            If mblnNewPageTateFlag Then
                                If mblnNewPageYokoFlag Then
                                Else
                                    If blnBreakTate Then
                                        mintStartDataRow = mintNowDataRow + 1
                                    Else
                                        mintStartDataRow = mintNowDataRow
                                    End If

                                End If

                            End If
                            If mblnNewPageYokoFlag Then
                                mintStartDataRow = 0
                                If blnBreakYko Then
                                    mintStartDataCol = mintNowDataCol + 1
                                Else
                                    mintStartDataCol = mintNowDataCol
                                End If

                            End If

                        End If
                    Else

                        ' Column-first walk: the mirror of the row-first walk, going down each
                        ' list column before moving right. It uses no column-width table and no
                        ' frozen rows or columns.
                        For Me.mintNowDataCol = mintStartDataCol To mdtPrintListData.Columns.Count - 1

                            mblnNewPageTateFlag = False
                            intMatrixCntY = 0

                            For Me.mintNowDataRow = mintStartDataRow To mdtPrintListData.Rows.Count - 1

                                '行・列ヘッダーコントロールの印字
                                If intMatrixCntY = 0 AndAlso intMatrixCntX = 0 AndAlso _
                                   menumRowHeader <> HEADER_DISP.NO_HEADER AndAlso menumColHeader <> HEADER_DISP.NO_HEADER Then
                                    intYHeader = intRowBlockHeight
                                    intXHeader = intColBlockWidth

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left

                                    DrawProc(e, mLstcItem.ControlId.Trim, True, True)
                                End If

                                If intMatrixCntY = 0 AndAlso menumColHeader <> HEADER_DISP.NO_HEADER Then
                                    intYHeader = intRowBlockHeight

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY)
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intXHeader
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intXHeader

                                    DrawProc(e, mLstcItem.ControlId.Trim, False, True)
                                End If

                                If intMatrixCntX = 0 AndAlso menumRowHeader <> HEADER_DISP.NO_HEADER Then
                                    intX = intColBlockWidth

                                    mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intY + intYHeader
                                    mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intY + intYHeader
                                    mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX)
                                    mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX)

                                    DrawProc(e, mLstcItem.ControlId.Trim, True)
                                End If

                                mLintTop = MfnCInt(mLstcItem.TopPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                mLintBottom = MfnCInt(mLstcItem.BottomPoint) + e.MarginBounds.Top + (intRowBlockHeight * intMatrixCntY) + intYHeader
                                mLintLeft = MfnCInt(mLstcItem.LeftPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX
                                mLintRight = MfnCInt(mLstcItem.RightPoint) + e.MarginBounds.Left + (intColBlockWidth * intMatrixCntX) + intX

                                DrawProc(e, mLstcItem.ControlId.Trim)

                                'Y軸方向のページまたがりが発生している場合処理を中止する。
                                If mblnNewPageTateFlag Then
                                    Exit For
                                End If

                                'X軸方向のページまたがりが発生している場合処理を中止する。
                                If mblnNewPageYokoFlag Then
                                    Exit For
                                End If

                                '行が存在する場合は項目をインクリメント
                                intMatrixCntY = intMatrixCntY + 1

                                If mintNowDataRow + 1 > mdtPrintListData.Rows.Count - 1 Then
                                    'データの行が存在しないため終了
                                    Exit For
                                ElseIf intMatrixCntY > mintMaxPageRow - 1 Then
                                    blnBreakTate = True
                                    mblnNewPageTateFlag = True
                                    Exit For
                                End If

                            Next

                            If mblnNewPageYokoFlag Then
                                Exit For
                            End If

                            intMatrixCntX = intMatrixCntX + 1

                            If mintNowDataCol + 1 > mdtPrintListData.Columns.Count - 1 Then
                                'データの列が存在しないため終了
                                Exit For
                            ElseIf intMatrixCntX > mintMaxPageCol - 1 Then
                                blnBreakYko = True
                                mblnNewPageYokoFlag = True
                                Exit For
                            End If

                        Next

                        ' Next start, mirrored. A rightward break alone moves the column start.
                        ' Any downward break returns to column 0 and moves the row start, and this
                        ' rule wins when both flags are set.
                        If mblnNewPageYokoFlag OrElse mblnNewPageTateFlag Then
                            '次のページ始点を設定
                            If mblnNewPageYokoFlag Then
                                If mblnNewPageTateFlag Then
                                Else
                                    If blnBreakYko Then
                                        mintStartDataCol = mintNowDataCol + 1
                                    Else
                                        mintStartDataCol = mintNowDataCol
                                    End If

                                End If

                            End If
                            If mblnNewPageTateFlag Then
                                mintStartDataCol = 0
                                If blnBreakTate Then
                                    mintStartDataRow = mintNowDataRow + 1
                                Else
                                    mintStartDataRow = mintNowDataRow
                                End If

                            End If
                        End If

                    End If


                End If

            Next

            ' PageCount処理時にRunlistを作成する
            If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then

                ' Counting pass only. A start of 0 means the walk reached the end, so the list
                ' size is used as the exclusive end. Example with 30 rows breaking before row 10:
                ' StartRow 0, EndRow 10, RowCnt 10 - 0 + 1 = 11.
                _stcRunPageInfo(mintNowPage - 1).EndRow = IIf(mintStartDataRow = 0, mdtPrintListData.Rows.Count, mintStartDataRow)
                _stcRunPageInfo(mintNowPage - 1).EndCol = IIf(mintStartDataCol = 0, mdtPrintListData.Columns.Count, mintStartDataCol)
                _stcRunPageInfo(mintNowPage - 1).RowCnt = _stcRunPageInfo(mintNowPage - 1).EndRow - _stcRunPageInfo(mintNowPage - 1).StartRow + 1
                _stcRunPageInfo(mintNowPage - 1).ColCnt = _stcRunPageInfo(mintNowPage - 1).EndCol - _stcRunPageInfo(mintNowPage - 1).StartCol + 1

            End If

            ' Either break flag asks for another page.
            If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then

                mintNowPage = mintNowPage + 1

                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mintTotalPage = mintTotalPage + 1
                End If

                e.HasMorePages = True

            Else

                e.HasMorePages = False

                If mOperationMode = OPERATION_MODE.PAGE_COUNT_MODE Then
                    mOperationMode = OPERATION_MODE.PRINT_MODE
                    MsbInitParameter(False)
                    '強制的にprintpageメソッドを抜けます
                    Throw mPageCountException
                ElseIf mOperationMode = OPERATION_MODE.PRINT_MODE Then
                    mOperationMode = OPERATION_MODE.FINISH_MODE
                End If

            End If

        Catch pce As PageCountException
            '何もしない
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally

            ReleaseParameter()

        End Try
    End Sub

    ''' <summary>
    ''' Disposes the pen, brush and font left by the draw helpers and clears their fields. Each
    ''' walker calls it in its Finally, so it also runs after the count-pass throw.
    ''' </summary>
    Private Sub ReleaseParameter()
        Try
            If Not mLPen Is Nothing Then
                mLPen.Dispose()
                mLPen = Nothing
            End If

            If Not mLBrush Is Nothing Then
                mLBrush.Dispose()
                mLBrush = Nothing
            End If

            If Not mLFont Is Nothing Then
                mLFont.Dispose()
                mLFont = Nothing
            End If

            mLRect = Nothing


        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Resets the page, row and column counters and the break flags before a pass. True also clears
    ''' the total page count; False keeps the count pass's total for the print pass.
    ''' </summary>
    Private Sub MsbInitParameter(ByVal PblnTotalClear As Boolean)
        Try
            If PblnTotalClear Then
                mintTotalPage = 0
            End If
            mintNowPage = 0
            mintNowDataRow = 0
            mintNowDataCol = 0
            mintStartDataRow = 0
            mintStartDataCol = 0
            mblnNewPageFlag = False
            mblnNewPageTateFlag = False
            mblnNewPageYokoFlag = False
            mLintWidthDiff = 0
            mLintHeightDiff = 0
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Sends the current item to the draw helpers by the two-character code in mLstcItem.ControlId;
    ''' callers pass the same code as VControlID. Boxed kinds (text, picture, label, date, number)
    ''' draw their frame first and skip their content once a break flag is set, so their content is
    ''' not drawn on the page being ended. Page number and total (08, 09) draw text only, with no
    ''' header or frozen lookups. Unknown codes draw nothing.
    ''' </summary>
    Private Sub DrawProc(ByRef e As PrintPageEventArgs, ByVal VControlID As String, Optional ByVal VIsRowHeader As Boolean = False, Optional ByVal VIsColHeader As Boolean = False, Optional ByVal VFrozenRow As Integer = -1, Optional ByVal VFrozenCol As Integer = -1)
        Try
            Select Case mLstcItem.ControlId.Trim
                Case OBJECT_ID_01_LINE
                    MsbDrawLine(e)
                Case OBJECT_ID_02_RECT
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                Case OBJECT_ID_03_TEXT
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                    If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                        Exit Sub
                    End If
                    MsbDrawString(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                Case OBJECT_ID_04_PICTURE
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                    If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                        Exit Sub
                    End If
                    MsbDrawImage(e)
                Case OBJECT_ID_05_LABEL
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                    If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                        Exit Sub
                    End If
                    MsbDrawString(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                Case OBJECT_ID_06_DATE
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                    If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                        Exit Sub
                    End If
                    MsbDrawString(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                Case OBJECT_ID_07_NUM
                    MsbDrawRect(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                    If mblnNewPageTateFlag OrElse mblnNewPageYokoFlag Then
                        Exit Sub
                    End If
                    MsbDrawString(e, VIsRowHeader, VIsColHeader, VFrozenRow, VFrozenCol)
                Case OBJECT_ID_08_NOW_PAGE
                    MsbDrawString(e, False, False, -1, -1)
                Case OBJECT_ID_09_TOTAL_PAGE
                    MsbDrawString(e, False, False, -1, -1)
            End Select
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Draws a line from (Left, Top) to (Right, Bottom) of the item box, in pixels. LineId maps
    ''' straight onto DashStyle (0 solid, 1 dash, 2 dot). With width 0 nothing is drawn and no
    ''' overflow is checked. An end past the bottom or right margin sets a break flag, and
    ''' CheckNewPage decides whether it stands; if it does, the line is not drawn on this page.
    ''' </summary>
    Private Sub MsbDrawLine(ByRef e As PrintPageEventArgs)
        Try
            mLColor = Color.FromArgb(mLintLineColorA, _
                                mLintLineColorR, _
                                mLintLineColorG, _
                                mLintLineColorB)

            mLPen = New Pen(mLColor, mLsngLineBold)
            mLPen.DashStyle = CType(MfnCInt(mLstcItem.LineId), Drawing2D.DashStyle)

            mLintX1 = ConvPosMMtoPixel(mLintLeft, mGrp.DpiX)
            mLintY1 = ConvPosMMtoPixel(mLintTop, mGrp.DpiY)
            mLintX2 = ConvPosMMtoPixel(mLintRight, mGrp.DpiX)
            mLintY2 = ConvPosMMtoPixel(mLintBottom, mGrp.DpiY)

            If mLsngLineBold > 0 Then

                ' MarginBounds is in hundredths of an inch. Y 39 plus Height 1090 gives 1129,
                ' which at 600 dpi and full scale is 6774 px.
                If Math.Max(mLintY1, mLintY2) > ConvPosInchtoPixel(e.MarginBounds.Y + e.MarginBounds.Height, mGrp.DpiY) Then
                    mblnNewPageTateFlag = True
                    If CheckNewPage() Then
                        Exit Sub
                    End If
                End If

                If Math.Max(mLintX1, mLintX2) > ConvPosInchtoPixel((e.MarginBounds.X + e.MarginBounds.Width), mGrp.DpiX) Then
                    mblnNewPageYokoFlag = True
                    If CheckNewPage() Then
                        Exit Sub
                    End If
                End If

                mGrp.DrawLine(mLPen, mLintX1, mLintY1, mLintX2, mLintY2)

            End If


        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Frame of a boxed item: converts its place to pixels, checks for overflow as MsbDrawLine does,
    ''' then fills it when Fill is set and draws the frame when the line width is above 0. The pen
    ''' width is kept in mLintPenWitdh for the image inset and the text wrap.
    ''' </summary>
    Private Sub MsbDrawRect(ByRef e As PrintPageEventArgs, ByVal VIsRowHeader As Boolean, ByVal VIsColHeader As Boolean, ByVal VFrozenRow As Integer, ByVal VFrozenCol As Integer)
        Try
            mLColor = Color.FromArgb(mLintLineColorA, _
                                mLintLineColorR, _
                                mLintLineColorG, _
                                mLintLineColorB)

            ' The Single width is rounded into an Integer here.
            mLintPenWitdh = mLsngLineBold
            mLPen = New Pen(mLColor, mLsngLineBold)
            mLPen.DashStyle = CType(MfnCInt(mLstcItem.LineId), Drawing2D.DashStyle)

            mLintX1 = ConvPosMMtoPixel(mLintLeft, mGrp.DpiX)
            mLintY1 = ConvPosMMtoPixel(mLintTop, mGrp.DpiY)
            mLintWidth = ConvPosMMtoPixel(mLintRight, mGrp.DpiX) - mLintX1
            mLintHeight = ConvPosMMtoPixel(mLintBottom, mGrp.DpiY) - mLintY1

            ' Unlike a line, a frame is checked even when it has no width, so that a boxed item
            ' that does not fit breaks the page.
            If (mLintY1 + mLintHeight) > ConvPosInchtoPixel(e.MarginBounds.Y + e.MarginBounds.Height, mGrp.DpiY) Then
                mblnNewPageTateFlag = True
                If CheckNewPage() Then
                    Exit Sub
                End If
            End If

            If (mLintX1 + mLintWidth) > ConvPosInchtoPixel((e.MarginBounds.X + e.MarginBounds.Width), mGrp.DpiX) Then
                mblnNewPageYokoFlag = True
                If CheckNewPage() Then
                    Exit Sub
                End If
            End If

            ' Fill 0 leaves the box unfilled. Any other value fills it with the fill colour, and
            ' the frame is then drawn over the fill.
            If MfnCInt(mLstcItem.Fill) <> 0 Then
                mLBrush = New SolidBrush(Color.FromArgb(mLintFillColorA, _
                                mLintFillColorR, _
                                mLintFillColorG, _
                                mLintFillColorB))
                mGrp.FillRectangle(mLBrush, mLintX1, mLintY1, mLintWidth, mLintHeight)
            End If

            If mLsngLineBold > 0 Then
                mGrp.DrawRectangle(mLPen, mLintX1, mLintY1, mLintWidth, mLintHeight)
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Text of an item, drawn in its place. 08 and 09 give the current and total page. Otherwise
    ''' the text is the header of the cell's column or row (the corner keeps TextString), the list
    ''' value of a repeating item (vertical: row and DataField, horizontal: row block and DataField,
    ''' matrix: cell, frozen row or column when given), or the print data of the item's name, and
    ''' TextString where none of them applies or the print data is blank. Dates (06) and numbers
    ''' (07) are formatted by StringFormat. AutoCrlf 1 wraps the text to the frame; StringWidth and
    ''' StringHeight align it (0 near, 1 centre, 2 far).
    ''' </summary>
    Private Sub MsbDrawString(ByRef e As PrintPageEventArgs, ByVal VIsRowHeader As Boolean, ByVal VIsColHeader As Boolean, ByVal VFrozenRow As Integer, ByVal VFrozenCol As Integer)
        ' Frozen cells pass their own row or column index; every other cell reads the current cell
        ' from the walker fields.
        Dim intRow As Integer = If(VFrozenRow >= 0, VFrozenRow, mintNowDataRow)
        Dim intCol As Integer = If(VFrozenCol >= 0, VFrozenCol, mintNowDataCol)
        Dim strData As String = ""
        Try
            ' Starts from the layout text; each source below replaces it only when that source
            ' applies.
            mLstrValue = mLstcItem.TextString.Trim

            Select Case mLstcItem.ControlId.Trim
                Case OBJECT_ID_08_NOW_PAGE
                    mLstrValue = mintNowPage.ToString
                Case OBJECT_ID_09_TOTAL_PAGE
                    mLstrValue = mintTotalPage.ToString
                Case Else
                    If VIsRowHeader AndAlso VIsColHeader Then
                        '角のセルは項目の文字列
                    ElseIf VIsColHeader Then
                        mLstrValue = MfnCStrEx(mdtColHeaderData.Rows(intCol)(0))
                    ElseIf VIsRowHeader Then
                        mLstrValue = MfnCStrEx(mdtRowHeaderData.Rows(intRow)(0))
                    ElseIf MfnCInt(mLstcItem.Repeat) <> 0 AndAlso mdtPrintListData IsNot Nothing Then
                        Select Case mintReportType
                            Case 1
                                If mLstcItem.DataField.Trim <> "" Then
                                    mLstrValue = MfnGetPrintDataVertical(mintNowDataRow, mLstcItem.DataField.Trim)
                                End If
                            Case 2
                                If mLstcItem.DataField.Trim <> "" Then
                                    mLstrValue = MfnGetPrintDataHorizontal(mLstcItem.DataField.Trim, mintNowDataRow)
                                End If
                            Case 3
                                mLstrValue = MfnCStrEx(mdtPrintListData.Rows(intRow)(intCol))
                        End Select
                    ElseIf mdtPrintData IsNot Nothing Then
                        strData = MfnGetPrintData(mLstcItem.ControlName)
                        If strData <> "" Then
                            mLstrValue = strData
                        End If
                    End If
            End Select

            Select Case mLstcItem.ControlId.Trim
                Case OBJECT_ID_06_DATE
                    mLstrValue = MfnChangeDate(mLstrValue, mLintStringFormatNo)
                Case OBJECT_ID_07_NUM
                    mLstrValue = MfnChangeNumeric(mLstrValue, mLintStringFormatNo)
            End Select

            ' NoWrap is set and trailing spaces are measured, so any line breaks come only from
            ' the CRLFs that MfnInjiStringEdit inserts. Text that does not fit is clipped by the
            ' rectangle.
            msf = New StringFormat(StringFormat.GenericTypographic)
            msf.FormatFlags = StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
            msf.Alignment = CType(MfnCInt(mLstcItem.StringWidth), StringAlignment)
            msf.LineAlignment = CType(MfnCInt(mLstcItem.StringHeight), StringAlignment)

            '自動改行
            If mLintAutoCrlf = 1 Then
                ' The wrap is measured against the item's layout box plus the page margin, in a
                ' regular-style font. It does not use a width widened by the column-width table.
                ' The lines that fit the box height are joined back with CRLF.
                If MfnInjiStringEdit(mLstrValue, mLintAutoCrlf, mLstrValueCrlf, e, mLstcItem, mLintPenWitdh) AndAlso _
                   mLstrValueCrlf IsNot Nothing Then
                    ' Bottom alignment keeps the last lines, stored last-first.
                    If MfnCInt(mLstcItem.StringHeight) = 2 Then
                        Array.Reverse(mLstrValueCrlf)
                    End If
                    mLstrValue = String.Join(vbCrLf, mLstrValueCrlf)
                End If
            End If

            mLColor = Color.FromArgb(mLintForeColorA, _
                                mLintForeColorR, _
                                mLintForeColorG, _
                                mLintForeColorB)
            mLBrush = New SolidBrush(mLColor)
            ' Replaces an unavailable font name with the fixed fallback name before the Font is
            ' made.
            MsbCheckFont(mLstrFontName)
            mLFont = New Font(mLstrFontName, mLsngFontSize, mLFontStyle)

            ' Text box in pixels, within which DrawString aligns and clips.
            mDrawPoint = New Point(ConvPosMMtoPixel(mLintLeft, mGrp.DpiX), ConvPosMMtoPixel(mLintTop, mGrp.DpiY))
            mSizArea = New Size(ConvPosMMtoPixel(mLintRight, mGrp.DpiX) - mDrawPoint.X, ConvPosMMtoPixel(mLintBottom, mGrp.DpiY) - mDrawPoint.Y)
            mLRect = New Rectangle(mDrawPoint, mSizArea)

            mGrp.DrawString(mLstrValue, mLFont, mLBrush, mLRect, msf)

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Draws the bitmap whose ItemName matches the item's ControlName inside its frame, inset on
    ''' every side by half the pen width rounded up (a pen of 3 gives 2). Nothing is drawn when no
    ''' bitmap matches. The right-margin test reuses mLintWidth, which MsbDrawRect set for the same
    ''' item just before, since DrawProc always frames a picture first.
    ''' </summary>
    Private Sub MsbDrawImage(ByRef e As PrintPageEventArgs)
        Try
            Using mLBitmap As Bitmap = MfnGetBitmapData(mLstcItem.ControlName.Trim)

                If mLBitmap IsNot Nothing Then
                    mLintSabun = Math.Ceiling(mLintPenWitdh / 2)
                    mLintX1 = ConvPosMMtoPixel(mLintLeft, mGrp.DpiX)
                    mLintX1 = mLintX1 + mLintSabun
                    mLintY1 = ConvPosMMtoPixel(mLintTop, mGrp.DpiY)
                    mLintY1 = mLintY1 + mLintSabun
                    mLintX2 = ConvPosMMtoPixel(mLintRight, mGrp.DpiX)
                    ' X2 and Y2 become a width and a height: the frame's right edge minus the
                    ' inset left edge, minus the inset once more.
                    mLintX2 = mLintX2 - mLintX1
                    mLintX2 = mLintX2 - mLintSabun
                    mLintY2 = ConvPosMMtoPixel(mLintBottom, mGrp.DpiY)
                    mLintY2 = mLintY2 - mLintY1
                    mLintY2 = mLintY2 - mLintSabun

                    ' The bottom test uses the inset box, which is what is actually drawn.
                    If (mLintY1 + mLintY2) > ConvPosInchtoPixel(e.MarginBounds.Y + e.MarginBounds.Height, mGrp.DpiY) Then
                        mblnNewPageTateFlag = True
                        If CheckNewPage() Then
                            mLBitmap.Dispose()
                            Exit Sub
                        End If
                    End If

                    If (mLintX1 + mLintWidth) > ConvPosInchtoPixel((e.MarginBounds.X + e.MarginBounds.Width), mGrp.DpiX) Then
                        mblnNewPageYokoFlag = True
                        If CheckNewPage() Then
                            mLBitmap.Dispose()
                            Exit Sub
                        End If
                    End If

                    mGrp.DrawImage(mLBitmap, mLintX1, mLintY1, mLintX2, mLintY2)

                    mLBitmap.Dispose()
                End If

            End Using


        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a break flag that a draw helper has just set stands. True keeps the flag,
    ''' and the helper skips the draw. False means the report type ignores that direction: the flag
    ''' is cleared and the item is drawn anyway. Fixed reports ignore both directions, vertical
    ''' reports ignore the right margin, horizontal reports ignore the bottom, and matrix reports
    ''' keep both.
    ''' </summary>
    Private Function CheckNewPage() As Boolean
        Dim blnRet As Boolean = True
        Try

            Select Case mintReportType
                Case 0
                    If mblnNewPageTateFlag = True Then
                        mblnNewPageTateFlag = False
                        blnRet = False
                    End If
                    If mblnNewPageYokoFlag = True Then
                        mblnNewPageYokoFlag = False
                        blnRet = False
                    End If

                Case 1
                    If mblnNewPageYokoFlag = True Then
                        mblnNewPageYokoFlag = False
                        blnRet = False
                    End If

                Case 2
                    If mblnNewPageTateFlag = True Then
                        mblnNewPageTateFlag = False
                        blnRet = False
                    End If
                Case 3
                    '何もしない

            End Select


            Return blnRet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-----------------------------------------------
    '　ページデータ文字列をブロック設定
    '-----------------------------------------------
    Private Sub MsbSetPrintPageInfo(ByVal PstrPageInfoString As String, ByRef PstcPageInfo As mstcPrintPageInfo)

        ' Each field is 10 bytes of the Shift_JIS form, taken in order from byte 1: Height at
        ' 1-10, Width at 11-20, and so on up to RowHeader at 131-140. A layout shorter than a
        ' field's end records ERR_SYSTEM through MfnGetString and leaves that field blank.
        Try

            PstcPageInfo.Height = MfnGetString(PstrPageInfoString, 1, 10)
            PstcPageInfo.Width = MfnGetString(PstrPageInfoString, 11, 10)
            PstcPageInfo.PrintDirection = MfnGetString(PstrPageInfoString, 21, 10)
            PstcPageInfo.LeftMargin = MfnGetString(PstrPageInfoString, 31, 10)
            PstcPageInfo.TopMargin = MfnGetString(PstrPageInfoString, 41, 10)
            PstcPageInfo.RightMargin = MfnGetString(PstrPageInfoString, 51, 10)
            PstcPageInfo.BottomMargin = MfnGetString(PstrPageInfoString, 61, 10)

            PstcPageInfo.PageMaxRow = MfnGetString(PstrPageInfoString, 71, 10)
            PstcPageInfo.PageMaxCol = MfnGetString(PstrPageInfoString, 81, 10)
            PstcPageInfo.ReportType = MfnGetString(PstrPageInfoString, 91, 10)
            PstcPageInfo.PrintMode = MfnGetString(PstrPageInfoString, 101, 10)
            PstcPageInfo.PrintOrder = MfnGetString(PstrPageInfoString, 111, 10)
            PstcPageInfo.ColHeader = MfnGetString(PstrPageInfoString, 121, 10)
            PstcPageInfo.RowHeader = MfnGetString(PstrPageInfoString, 131, 10)

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    Private Sub MsbSetPrintPageInfo(ByVal PstrPageInfoString As String, ByRef PstcPrintItemInfo As mstcPrintItemInfo)
        '-----------------------------------------
        '帳票項目情報文字列をブロック設定
        '-----------------------------------------
        Try
            ' A leading line feed is dropped so that the field positions count from the first real
            ' character.
            If PstrPageInfoString.IndexOf(vbLf) = 0 Then
                PstrPageInfoString = PstrPageInfoString.Substring(1)
            End If

            ' Item layout of 338 bytes in Shift_JIS: the code at 1-2, the name at 3-52, colours as
            ' 3-byte parts, most numbers as 10-byte fields, and the text and data-field name as 30
            ' bytes each, ending with Frozen at 329-338. Positions count bytes, so a double-byte
            ' character in the name takes two.
            PstcPrintItemInfo.ControlId = MfnGetString(PstrPageInfoString, 1, 2)
            PstcPrintItemInfo.ControlName = MfnGetString(PstrPageInfoString, 3, 50)
            PstcPrintItemInfo.ForeColorA = MfnGetString(PstrPageInfoString, 53, 3)
            PstcPrintItemInfo.ForeColorR = MfnGetString(PstrPageInfoString, 56, 3)
            PstcPrintItemInfo.ForeColorG = MfnGetString(PstrPageInfoString, 59, 3)
            PstcPrintItemInfo.ForeColorB = MfnGetString(PstrPageInfoString, 62, 3)
            PstcPrintItemInfo.StringHeight = MfnGetString(PstrPageInfoString, 65, 10)
            PstcPrintItemInfo.StringWidth = MfnGetString(PstrPageInfoString, 75, 10)
            PstcPrintItemInfo.FontName = MfnGetString(PstrPageInfoString, 85, 30)
            PstcPrintItemInfo.FontSize = MfnGetString(PstrPageInfoString, 115, 10)
            PstcPrintItemInfo.FontBold = MfnGetString(PstrPageInfoString, 125, 10)
            PstcPrintItemInfo.LineColorA = MfnGetString(PstrPageInfoString, 135, 3)
            PstcPrintItemInfo.LineColorR = MfnGetString(PstrPageInfoString, 138, 3)
            PstcPrintItemInfo.LineColorG = MfnGetString(PstrPageInfoString, 141, 3)
            PstcPrintItemInfo.LineColorB = MfnGetString(PstrPageInfoString, 144, 3)
            PstcPrintItemInfo.LineId = MfnGetString(PstrPageInfoString, 147, 10)
            PstcPrintItemInfo.LineBold = MfnGetString(PstrPageInfoString, 157, 10)
            PstcPrintItemInfo.LeftPoint = MfnGetString(PstrPageInfoString, 167, 10)
            PstcPrintItemInfo.TopPoint = MfnGetString(PstrPageInfoString, 177, 10)
            PstcPrintItemInfo.RightPoint = MfnGetString(PstrPageInfoString, 187, 10)
            PstcPrintItemInfo.BottomPoint = MfnGetString(PstrPageInfoString, 197, 10)
            PstcPrintItemInfo.StringFormat = MfnGetString(PstrPageInfoString, 207, 10)
            PstcPrintItemInfo.Fill = MfnGetString(PstrPageInfoString, 217, 10)
            PstcPrintItemInfo.FillColorA = MfnGetString(PstrPageInfoString, 227, 3)
            PstcPrintItemInfo.FillColorR = MfnGetString(PstrPageInfoString, 230, 3)
            PstcPrintItemInfo.FillColorG = MfnGetString(PstrPageInfoString, 233, 3)
            PstcPrintItemInfo.FillColorB = MfnGetString(PstrPageInfoString, 236, 3)
            PstcPrintItemInfo.Length = MfnGetString(PstrPageInfoString, 239, 10)
            PstcPrintItemInfo.TextString = MfnGetString(PstrPageInfoString, 249, 30)

            '行コントロールの繰り返しフラグ
            PstcPrintItemInfo.AutoCrlf = MfnGetString(PstrPageInfoString, 279, 10)
            '繰り返しコントロールの場合
            PstcPrintItemInfo.DataField = MfnGetString(PstrPageInfoString, 289, 30)
            ' A non-zero Repeat marks a list item. The walkers offset it per block, and
            ' MsbDrawString reads list values for it.
            PstcPrintItemInfo.Repeat = MfnGetString(PstrPageInfoString, 319, 10)
            PstcPrintItemInfo.Frozen = MfnGetString(PstrPageInfoString, 329, 10)

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try
    End Sub

    '-----------------------------------------------
    '　項目文字列を取得
    '-----------------------------------------------
    Private Function MfnGetString(ByVal PstrValue As String,
                                     ByVal PintStart As Integer,
                                     ByVal PintSize As Integer) As String

        ' Encodes the whole string to Shift_JIS and decodes PintSize bytes starting at byte
        ' PintStart, counted from 1: MfnGetString(s, 11, 10) decodes bytes 10 to 19 counted from
        ' 0. A blank string gives an empty field. A range past the end throws inside
        ' Encoding.GetString, which is recorded as ERR_SYSTEM and also returns an empty field.
        Dim strGetString As String = ""
        Try

            '文字列をセット
            If PstrValue.Trim <> "" Then
                Dim byVal_Char As Byte() = Nothing
                Dim Encoding_Char As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
                byVal_Char = Encoding_Char.GetBytes(PstrValue)
                strGetString = Encoding_Char.GetString(byVal_Char, PintStart - 1, PintSize)
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

        Return strGetString

    End Function

    '-----------------------------------------------
    '　印刷一覧から印字項目に一致する印字データを
    '　取得する
    '-----------------------------------------------
    Private Function MfnGetPrintData(ByVal pstrControlName As String) As String
        ' The first row whose trimmed column 0 equals the trimmed name wins, and its column 1 is
        ' returned trimmed. No match gives an empty string, which MsbDrawString treats as keeping
        ' TextString.
        Dim cntY As Long
        Dim strPrintValue As String = ""

        Try
            For cntY = 0 To mdtPrintData.Rows.Count - 1
                If mdtPrintData.Rows(cntY).Item(0).ToString.Trim = pstrControlName.Trim Then
                    strPrintValue = mdtPrintData.Rows(cntY).Item(1).ToString.Trim
                    Exit For
                End If
            Next

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

        Return strPrintValue
    End Function

    Private Function MfnGetPrintDataVertical(ByVal pintDataRow As Integer, ByVal pstrDataField As String) As String
        ' Reads list row pintDataRow by column name; a DataField missing from the list prints
        ' blank. A cell value that cannot become a String goes to the Catch, which records
        ' ERR_SYSTEM and returns blank.
        Dim strPrintValue As String = ""

        Try
            If mdtPrintListData.Columns.Contains(pstrDataField) Then
                strPrintValue = mdtPrintListData.Rows(pintDataRow)(pstrDataField)
            Else
                strPrintValue = ""
            End If

            Return strPrintValue

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return ""
        End Try

    End Function

    Private Function MfnGetPrintDataHorizontal(ByVal pstrDataField As String, ByVal pintDataCol As Integer) As String
        ' The parameter named pintDataCol is used as a row index: MsbDrawString passes the current
        ' list row, and the column is found from DataField by its ordinal.
        Dim strPrintValue As String = ""

        Try

            If mdtPrintListData.Columns.Contains(pstrDataField) Then
                strPrintValue = mdtPrintListData.Rows(pintDataCol)(mdtPrintListData.Columns(pstrDataField).Ordinal)
            Else
                strPrintValue = ""
            End If

            Return strPrintValue

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return ""
        End Try

    End Function

    '-----------------------------------------------
    '　画像一覧から印字項目に一致する画像を
    '　取得する
    '-----------------------------------------------
    Private Function MfnGetBitmapData(ByVal pstrControlName As String) As Bitmap
        ' Linear search, first match by trimmed name. It returns Nothing when there are no bitmaps
        ' or no match, which MsbDrawImage treats as nothing to draw.
        Dim lngLoop1 As Long = 0
        Dim blnBitmap As Bitmap = Nothing

        Try
            If mBitmaps IsNot Nothing Then

                For lngLoop1 = 0 To mBitmaps.Length - 1

                    If pstrControlName.Trim = mBitmaps(lngLoop1).ItemName.Trim Then
                        blnBitmap = mBitmaps(lngLoop1).BitmapImage
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

        Return blnBitmap
    End Function

    '-----------------------------------------------
    '　印刷一覧から印字項目に一致する字色を
    '　取得する
    '-----------------------------------------------
    Private Sub MsbGetFontColorData(ByVal pstrControlName As String,
                                    ByRef PstrForeColorA As String,
                                    ByRef PstrForeColorR As String,
                                    ByRef PstrForeColorG As String,
                                    ByRef PstrForeColorB As String)

        ' The first row with the item's name settles the lookup even when its value is not 12
        ' characters; in that case the item's colour parts are left as they were. Example:
        ' 128000128000 gives alpha 128, red 0, green 128, blue 0.
        Dim cntY As Long
        Dim strPrintValue As String = ""

        Try
            If mdtFontColorData IsNot Nothing Then
                For cntY = 0 To mdtFontColorData.Rows.Count - 1
                    If mdtFontColorData.Rows(cntY).Item(0).ToString.Trim = pstrControlName.Trim Then
                        strPrintValue = mdtFontColorData.Rows(cntY).Item(1).ToString.Trim
                        If strPrintValue.Trim.Length = 12 Then
                            PstrForeColorA = MfnGetString(strPrintValue, 1, 3)
                            PstrForeColorR = MfnGetString(strPrintValue, 4, 3)
                            PstrForeColorG = MfnGetString(strPrintValue, 7, 3)
                            PstrForeColorB = MfnGetString(strPrintValue, 10, 3)
                        End If
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    '-----------------------------------------------
    '　印刷一覧から印字項目に一致する字サイズを
    '　取得する
    '-----------------------------------------------
    Private Sub MsbGetFontSizeData(ByVal pstrControlName As String,
                                      ByRef PstrForeSize As String)

        ' Replaces the item's FontSize text only with a 10-character table value, so that it
        ' parses like the layout field.
        Dim cntY As Long
        Dim strPrintValue As String = ""

        Try
            If mdtFontSizeData IsNot Nothing Then
                For cntY = 0 To mdtFontSizeData.Rows.Count - 1
                    If mdtFontSizeData.Rows(cntY).Item(0).ToString.Trim = pstrControlName.Trim Then
                        strPrintValue = mdtFontSizeData.Rows(cntY).Item(1).ToString.Trim
                        If strPrintValue.Trim.Length = 10 Then
                            PstrForeSize = strPrintValue
                        End If
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

    '-----------------------------------------------
    '　印刷一覧から項目に一致する線色を
    '　取得する
    '-----------------------------------------------
    Private Sub MsbGetLineColorData(ByVal pstrControlName As String,
                                    ByRef PstrForeColorA As String,
                                    ByRef PstrForeColorR As String,
                                    ByRef PstrForeColorG As String,
                                    ByRef PstrForeColorB As String)

        ' Same rules as MsbGetFontColorData, but it writes the line colour parts.
        Dim cntY As Long
        Dim strPrintValue As String = ""

        Try
            If mdtLineColorData IsNot Nothing Then
                For cntY = 0 To mdtLineColorData.Rows.Count - 1
                    If mdtLineColorData.Rows(cntY).Item(0).ToString.Trim = pstrControlName.Trim Then
                        strPrintValue = mdtLineColorData.Rows(cntY).Item(1).ToString.Trim
                        If strPrintValue.Trim.Length = 12 Then
                            PstrForeColorA = MfnGetString(strPrintValue, 1, 3)
                            PstrForeColorR = MfnGetString(strPrintValue, 4, 3)
                            PstrForeColorG = MfnGetString(strPrintValue, 7, 3)
                            PstrForeColorB = MfnGetString(strPrintValue, 10, 3)
                        End If
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub
    '-----------------------------------------------
    '　印刷一覧から項目に一致する塗り潰し色を
    '　取得する
    '-----------------------------------------------
    Private Sub MsbGetFillColorData(ByVal pstrControlName As String,
                                    ByRef PstrForeColorA As String,
                                    ByRef PstrForeColorR As String,
                                    ByRef PstrForeColorG As String,
                                    ByRef PstrForeColorB As String)

        ' Same rules as MsbGetFontColorData, but it writes the fill colour parts.
        Dim cntY As Long
        Dim strPrintValue As String = ""

        Try
            If mdtFillColorData IsNot Nothing Then
                For cntY = 0 To mdtFillColorData.Rows.Count - 1
                    If mdtFillColorData.Rows(cntY).Item(0).ToString.Trim = pstrControlName.Trim Then
                        strPrintValue = mdtFillColorData.Rows(cntY).Item(1).ToString.Trim
                        If strPrintValue.Trim.Length = 12 Then
                            PstrForeColorA = MfnGetString(strPrintValue, 1, 3)
                            PstrForeColorR = MfnGetString(strPrintValue, 4, 3)
                            PstrForeColorG = MfnGetString(strPrintValue, 7, 3)
                            PstrForeColorB = MfnGetString(strPrintValue, 10, 3)
                        End If
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

    End Sub

#Region "  ユーティリティ系関数 "

    '-----------------------------------------------
    '　ＭＭからpixelへ
    '-----------------------------------------------
    Private Function ConvPosMMtoPixel(ByVal VintMm As Integer, ByVal VsngGpi As Single) As Integer
        ' Layout units are tenths of a millimetre, 254 to the inch. Example: 2100 at 600 dpi and
        ' full scale gives Int(2100 / 254 * 600) = 4960 px. MintDispRatio 97 gives 4811, and
        ' ScreenFactor 200 halves the result. Int rounds down.
        Dim intRet As Integer = 0

        Try
            intRet = Int(((VintMm / 254) * VsngGpi) * MintDispRatio / 100 * 100 / MdlePageRatio)
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

        Return intRet

    End Function

    '-----------------------------------------------
    '　インチからpixelへ
    '-----------------------------------------------
    Private Function ConvPosInchtoPixel(ByVal VintInch As Integer, ByVal VsngGpi As Single) As Integer
        ' Hundredths of an inch times the DPI over 100, with the same scale factors: 25 at 600 dpi
        ' gives 150 px. Single arguments are rounded to Integer when passed in.
        Dim intRet As Integer = 0

        Try
            intRet = Int((VintInch * VsngGpi / 100) * MintDispRatio / 100 * 100 / MdlePageRatio)


        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Leaves the name as it is when an installed family with that exact trimmed name supports
    ''' regular style; otherwise it sets the fixed fallback name. All installed families are
    ''' enumerated for every text draw.
    ''' </summary>
    Private Sub MsbCheckFont(ByRef PstrFontName As String)
        Dim fontFamilia As System.Drawing.FontFamily = Nothing
        Try

            For Each fontFamilia In System.Drawing.FontFamily.Families() '本項目の機能
                If fontFamilia.IsStyleAvailable(FontStyle.Regular) Then 'フォントを使って描画するスタイルが取得可能（使用可能）
                    If fontFamilia.Name.Trim = PstrFontName.Trim Then
                        Exit Sub
                    End If
                End If
            Next

            ' 指定されたフォントが存在しなかった場合には、「MS ゴシック」をセットする
            PstrFontName = "ＭＳ ゴシック"

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
        Finally
            If Not IsNothing(fontFamilia) Then
                fontFamilia.Dispose()
                fontFamilia = Nothing
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Accepts only eight numeric characters and slices them by position, with no check that they
    ''' form a date: 12345678 gives 1234/56/78 with format 1 and 34/56/78 with format 3. Blank
    ''' input, other lengths, non-numeric text and unknown formats come back unchanged, and any
    ''' exception is swallowed the same way.
    ''' </summary>
    Private Function MfnChangeDate(ByVal PstrData As String,
                                   ByVal PintFormatNo As Integer) As String
        '日付型の変換を行う
        '"yyyymmdd"を引数にとり、指定によってフォーマットを変換して返す
        '0:yyyy年mm月dd日
        '1:yyyy/mm/dd
        '2:yy年mm月dd日
        '3:yy/mm/dd

        Dim varGetData As String = PstrData
        Dim strDateData As String = ""

        Try

            If PstrData.Trim = "" Then
                Return varGetData
            End If

            If Not PstrData.Length = 8 Then
                Return varGetData
            End If

            If Not IsNumeric(PstrData) Then
                Return varGetData
            End If

            strDateData = ""
            Select Case PintFormatNo
                Case 0
                    '0:yyyy年mm月dd日
                    strDateData = strDateData & PstrData.Substring(0, 4) & "年"
                    strDateData = strDateData & PstrData.Substring(4, 2) & "月"
                    strDateData = strDateData & PstrData.Substring(6, 2) & "日"
                Case 1
                    '1:yyyy/mm/dd
                    strDateData = strDateData & PstrData.Substring(0, 4) & "/"
                    strDateData = strDateData & PstrData.Substring(4, 2) & "/"
                    strDateData = strDateData & PstrData.Substring(6, 2)
                Case 2
                    '2:yy年mm月dd日
                    strDateData = strDateData & PstrData.Substring(2, 2) & "年"
                    strDateData = strDateData & PstrData.Substring(4, 2) & "月"
                    strDateData = strDateData & PstrData.Substring(6, 2) & "日"
                Case 3
                    '3:yy/mm/dd
                    strDateData = strDateData & PstrData.Substring(2, 2) & "/"
                    strDateData = strDateData & PstrData.Substring(4, 2) & "/"
                    strDateData = strDateData & PstrData.Substring(6, 2)

                Case Else
                    strDateData = varGetData

            End Select

            varGetData = strDateData

        Catch ex As Exception

        End Try

        Return varGetData

    End Function

    ''' <summary>
    ''' Format 1 groups thousands through Long.Parse, using the current culture's separator: 1234567
    ''' gives 1,234,567. Text that IsNumeric accepts but Long.Parse rejects, such as 12.5, throws
    ''' into the empty Catch and comes back unchanged. Blank input, non-numeric text and formats
    ''' other than 1 also come back unchanged.
    ''' </summary>
    Private Function MfnChangeNumeric(ByVal PstrData As String,
                                      ByVal PintFormatNo As Integer) As String
        '数値型の変換を行う
        '"1234567890"を引数にとり、指定によってフォーマットを変換して返す

        Dim varGetData As String = PstrData
        Dim strNumericData As String = ""

        Try

            If PstrData.Trim = "" Then
                Return varGetData
            End If

            If Not IsNumeric(PstrData) Then
                Return varGetData
            End If
            Select Case PintFormatNo
                Case 0
                    strNumericData = varGetData
                Case 1
                    '１：数値－＞3桁表示
                    strNumericData = Long.Parse(PstrData).ToString("#,0")
                Case Else
                    strNumericData = varGetData

            End Select

            varGetData = strNumericData

        Catch ex As Exception

        End Try

        Return varGetData

    End Function

    '-----------------------------------------------
    '　指定文字列をStrcustomItem構造体へ取得
    '-----------------------------------------------
    Private Function MfnInjiStringEdit(ByVal PstrValue As String,
                                         ByVal PintAutoCrlf As Integer,
                                         ByRef PstrEditData As String(),
                                         ByVal e As PrintPageEventArgs,
                                         ByRef PstcItem As mstcPrintItemInfo,
                                         ByVal PintPenWitdh As Integer) As Boolean

        ' Breaks text into lines that fit the item's layout box and keeps only as many as fit its
        ' height. Each CRLF-separated line is measured with MeasureString and cut one character at
        ' a time. For centre and left alignment, characters move from the end to the next line, so
        ' lines fill from the start. For right alignment (StringWidth 2) they move from the front,
        ' so the last line is full. With room for three characters, ABCDEFG becomes ABC, DEF, G,
        ' or A, BCD, EFG.
        MfnInjiStringEdit = False

        Dim strValue As String() = Nothing
        Dim strResult As String() = Nothing

        Dim strConvResult As String() = Nothing
        Dim lngLoopX As Long = 0
        Dim lngStartCutNo As Long = 0
        Dim strTop As Integer = 0
        Dim strBottom As Integer = 0
        Dim strLeft As Integer = 0
        Dim strRight As Integer = 0

        Dim mFont_Base As Font = Nothing
        Dim strFontName As String = ""
        Dim sngFontSite As Single = 0
        Dim mAreaSize As Integer = 0
        Dim lngStringHeight As Integer = 0
        Dim lngPenSabun As Integer = 0
        Dim mHankakuStr As String = ""
        Dim mGetStr As String = ""
        Dim lngStartCutNo_loop As Integer = 0
        Dim lngTopX As Integer = 0
        Dim lngCntResultY As Long = 0
        Dim mStrSize As New Size

        Dim mStrFormat As New StringFormat(StringFormat.GenericTypographic)

        Try
            'PrintDocumentでの前処理(0ページ目なら。次ページからは不要)
            strValue = Split(PstrValue, vbCrLf, , CompareMethod.Binary)
            strTop = MfnCInt(PstcItem.TopPoint)
            strBottom = MfnCInt(PstcItem.BottomPoint)
            strLeft = MfnCInt(PstcItem.LeftPoint)
            strRight = MfnCInt(PstcItem.RightPoint)
            strTop = strTop + e.MarginBounds.Top
            strBottom = strBottom + e.MarginBounds.Top
            strLeft = strLeft + e.MarginBounds.Left
            strRight = strRight + e.MarginBounds.Left

            'ペン幅の半分
            lngPenSabun = Math.Ceiling(PintPenWitdh / 2)

            ' Width and height, in pixels, of the item's layout box, each widened by half the pen
            ' width rounded up.
            mAreaSize = ConvPosMMtoPixel(strRight, e.Graphics.DpiX)
            mAreaSize = mAreaSize - ConvPosMMtoPixel(strLeft, e.Graphics.DpiX)
            mAreaSize = mAreaSize + lngPenSabun

            lngStringHeight = ConvPosMMtoPixel(strBottom, e.Graphics.DpiY)
            lngStringHeight = lngStringHeight - ConvPosMMtoPixel(strTop, e.Graphics.DpiY)
            lngStringHeight = lngStringHeight + lngPenSabun

            strFontName = PstcItem.FontName.Trim
            MsbGetFontSizeData(PstcItem.ControlName, PstcItem.FontSize)
            sngFontSite = MfnCInt(PstcItem.FontSize) * MintDispRatio / 100 / MdlePageRatio
            'フォントの存在チェック
            MsbCheckFont(strFontName)
            mFont_Base = New Font(strFontName, sngFontSite)

            mStrSize = New Size(mAreaSize, lngStringHeight)

            'SPACEも印字できるように設定
            mStrFormat.FormatFlags = _
                          StringFormatFlags.MeasureTrailingSpaces Or _
                                 StringFormatFlags.NoWrap

            Select Case MfnCInt(PstcItem.StringWidth)
                Case 1
                    '取得文字列のバイト数が小さい場合
                    For lngLoopX = 0 To strValue.Length - 1
                        mHankakuStr = strValue(lngLoopX)
                        mGetStr = ""
                        Do While True
                            ' A single character is always accepted, even if wider than the box,
                            ' which ends the cutting for it. A remainder made only of spaces ends
                            ' the line without becoming a line of its own.
                            If mAreaSize > Math.Ceiling((e.Graphics.MeasureString(mHankakuStr, mFont_Base, mStrSize, mStrFormat)).Width) OrElse mHankakuStr.Length <= 1 Then
                                ' lngStartCutNo_loop is not reset between source lines here, so
                                ' the pieces of every line append to one array.
                                ReDim Preserve strConvResult(lngStartCutNo_loop)
                                strConvResult(lngStartCutNo_loop) = mHankakuStr
                                lngStartCutNo_loop = lngStartCutNo_loop + 1
                                If mGetStr.Trim = "" Then
                                    Exit Do
                                End If
                                mHankakuStr = mGetStr
                                mGetStr = ""
                            Else
                                '文字数がオーバーしているので、一文字ずつ取り出し（後ろから）
                                mGetStr = Mid(mHankakuStr, mHankakuStr.Length, 1) & mGetStr
                                mHankakuStr = Mid(mHankakuStr, 1, mHankakuStr.Length - 1)
                            End If
                        Loop
                    Next
                Case 2
                    '（自動改行）
                    For lngLoopX = 0 To strValue.Length - 1
                        mHankakuStr = strValue(lngLoopX)
                        mGetStr = ""
                        strResult = Nothing
                        lngStartCutNo_loop = 0

                        Do While True
                            If mAreaSize > Math.Ceiling((e.Graphics.MeasureString(mHankakuStr, mFont_Base, mStrSize, mStrFormat)).Width) OrElse mHankakuStr.Length <= 1 Then
                                ReDim Preserve strResult(lngStartCutNo_loop)
                                strResult(lngStartCutNo_loop) = mHankakuStr
                                lngStartCutNo_loop = lngStartCutNo_loop + 1
                                If mGetStr.Trim = "" Then
                                    Exit Do
                                End If
                                mHankakuStr = mGetStr
                                mGetStr = ""
                            Else
                                '※項目長さを超えたため前から一文字ずつ取り出し
                                mGetStr = mGetStr + Mid(mHankakuStr, 1, 1)
                                mHankakuStr = Mid(mHankakuStr, 2, mHankakuStr.Length - 1)
                            End If
                        Loop

                        ' Pieces were gathered last-first, so they are appended in reverse to
                        ' restore reading order.
                        For lngStartCutNo_loop = strResult.Length - 1 To 0 Step -1
                            If IsNothing(strConvResult) Then
                                lngStartCutNo = 0
                            Else
                                lngStartCutNo = strConvResult.Length
                            End If

                            ReDim Preserve strConvResult(lngStartCutNo)
                            strConvResult(lngStartCutNo) = strResult(lngStartCutNo_loop)
                        Next
                    Next
                Case Else
                    '送りスタイルの取得
                    For lngLoopX = 0 To strValue.Length - 1
                        mHankakuStr = strValue(lngLoopX)
                        mGetStr = ""
                        Do While True
                            If mAreaSize > Math.Ceiling((e.Graphics.MeasureString(mHankakuStr, mFont_Base, mStrSize, mStrFormat)).Width) OrElse mHankakuStr.Length <= 1 Then
                                ReDim Preserve strConvResult(lngStartCutNo_loop)
                                strConvResult(lngStartCutNo_loop) = mHankakuStr
                                lngStartCutNo_loop = lngStartCutNo_loop + 1
                                If mGetStr.Trim = "" Then
                                    Exit Do
                                End If
                                mHankakuStr = mGetStr
                                mGetStr = ""
                            Else
                                '文字数がオーバーしているので、一文字ずつ取り出し（後ろから）
                                mGetStr = Mid(mHankakuStr, mHankakuStr.Length, 1) & mGetStr
                                mHankakuStr = Mid(mHankakuStr, 1, mHankakuStr.Length - 1)
                            End If
                        Loop
                    Next

            End Select

            '表示できる最大行数までを配列変数に格納
            strValue = Nothing
            ' strValue now holds the cut lines; strConvResult is rebuilt below from it.
            strValue = strConvResult
            lngStartCutNo = 0

            ' Adds line heights until the total passes the box height. lngLoopX ends on the first
            ' line that does not fit, or on the line count when all of them fit.
            For lngLoopX = 0 To strValue.Length - 1
                mHankakuStr = strValue(lngLoopX)
                lngTopX = lngTopX + Math.Ceiling((e.Graphics.MeasureString(mHankakuStr, mFont_Base, mStrSize, mStrFormat)).Height)

                If lngStringHeight < lngTopX Then
                    Exit For
                End If
            Next
            If Not lngLoopX = 0 Then
                lngCntResultY = lngLoopX - 1
                lngStartCutNo = 0

                Select Case MfnCInt(PstcItem.StringHeight)
                    Case 1
                        '取得文字列のバイト数が小さい場合
                        For lngLoopX = 0 To lngCntResultY
                            ReDim Preserve strConvResult(lngLoopX)
                            strConvResult(lngLoopX) = strValue(lngLoopX)
                        Next
                    Case 2
                        ' The For bounds are fixed on entry, so the loop walks the full list from
                        ' its end even while strConvResult is rebuilt, and strValue still holds
                        ' the full list. Five lines with three fitting give L5, L4, L3.
                        For lngLoopX = strConvResult.Length - 1 To 0 Step -1
                            ReDim Preserve strConvResult(lngStartCutNo)
                            strConvResult(lngStartCutNo) = strValue(lngLoopX)
                            lngStartCutNo = lngStartCutNo + 1
                            If lngStartCutNo > lngCntResultY Then
                                Exit For
                            End If
                        Next
                    Case Else
                        '送りスタイルの取得
                        For lngLoopX = 0 To lngCntResultY
                            ReDim Preserve strConvResult(lngLoopX)
                            strConvResult(lngLoopX) = strValue(lngLoopX)
                        Next

                End Select
            End If
            ' The caller receives the kept lines; on an exception it receives Nothing and the
            ' function returns False.
            PstrEditData = strConvResult
            MfnInjiStringEdit = True

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex

            PstrEditData = Nothing

        End Try

        Return MfnInjiStringEdit

    End Function

    ''' <summary>
    ''' Parses trimmed text as an Integer. Blank and non-numeric text give 0, so missing layout
    ''' fields act as 0. A Nothing argument fails at Trim, records ERR_SYSTEM and also gives 0.
    ''' </summary>
    Private Function MfnCInt(ByVal Vval As String) As Integer
        '整数変換
        Dim res As Integer = 0

        Try
            If Integer.TryParse(Vval.Trim, res) Then
                Return res
            Else
                Return 0
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Cell-value form of MfnCInt: Nothing and DBNull give 0 before any parsing.
    ''' </summary>
    Private Function MfnCIntEx(ByVal Vval As Object) As Integer
        '整数変換
        Dim res As Integer = 0

        Try
            If Vval Is Nothing Then
                res = 0
                Return res
            End If
            If Vval Is System.DBNull.Value Then
                res = 0
                Return res
            End If
            If Integer.TryParse(Vval.ToString.Trim, res) Then
                Return res
            Else
                Return 0
            End If

        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Nothing and DBNull give an empty string, and other values their trimmed text. An exception
    ''' returns the text 0.
    ''' </summary>
    Private Function MfnCStrEx(ByVal Vval As Object) As String
        '文字列変換
        Dim res As String = ""

        Try

            If Vval Is Nothing Then
                res = res
                Return res
            End If

            If Vval Is System.DBNull.Value Then
                res = res
                Return res
            End If

            res = Vval.ToString.Trim
            Return res
        Catch ex As Exception
            mErrCode = ERR_STATUS.ERR_SYSTEM
            mException = ex
            Return "0"
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Span of list cells on one matrix page, filled in the counting pass. StartRow and StartCol
    ''' are where the walk began, EndRow and EndCol are the exclusive end, and RowCnt and ColCnt are
    ''' each end minus start plus one.
    ''' </summary>
    Private Structure mstcRunPageInfo
        Public StartRow As Integer
        Public EndRow As Integer
        Public StartCol As Integer
        Public EndCol As Integer
        Public RowCnt As Integer
        Public ColCnt As Integer
        Public Top As Integer
        Public Bottom As Integer
        Public Left As Integer
        Public Right As Integer


        Public Sub Clear()
            StartRow = 0
            EndRow = 0
            StartCol = 0
            EndCol = 0
            RowCnt = 0
            ColCnt = 0
            Top = 0
            Bottom = 0
            Left = 0
            Right = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Status codes behind ErrCode. CANCEL marks a No answer at the page-count prompt and has no
    ''' message text.
    ''' </summary>
    Public Enum ERR_STATUS As Short
        NO_ERR = 0
        ERR_SYSTEM = 1
        ERR_NO_DATATABLE = 2
        ERR_NO_PRINT_FORMAT = 3
        ERR_DATATABLE_COLUMNS_COUNT = 4
        ERR_PRINTITEM_DUPLICATION = 5
        ERR_PRINTDATA_DUPLICATION = 6
        ERR_PRINTPAGEINFO = 7
        ERR_PRINTITEMINFO = 8
        ERR_NO_PRINT_PAGE = 9
        ERR_NO_SET_SAVE_DIRECTORY = 10
        ERR_OVER_FROZEN_ROW = 11
        ERR_OVER_FROZEN_COL = 12
        CANCEL = 13
    End Enum

    Public Enum HEADER_DISP As Short
        NO_HEADER = 0
        HEADER_DISP = 1
    End Enum

    ''' <summary>
    ''' Pass sequence of PrintMain: counting, printing, finished.
    ''' </summary>
    Private Enum OPERATION_MODE As Short
        PAGE_COUNT_MODE = 0
        PRINT_MODE = 1
        FINISH_MODE = 2
    End Enum

    ''' <summary>
    ''' The values match the layout's PrintMode field, from 0 for the printer to 3 for PNG.
    ''' </summary>
    Public Enum PRINT_MODE As Short
        PRINTER = 0
        FILE_BMP = 1
        FILE_JPG = 2
        FILE_PNG = 3
    End Enum

    ''' <summary>
    ''' Raw text slices of one item layout string. Numeric fields are parsed with MfnCInt where they
    ''' are used, and the override lookups write into the colour and size fields in place.
    ''' </summary>
    Private Structure mstcPrintItemInfo
        Public ControlId As String
        Public ControlName As String
        Public ForeColorA As String
        Public ForeColorR As String
        Public ForeColorG As String
        Public ForeColorB As String
        Public StringHeight As String
        Public StringWidth As String
        Public FontName As String
        Public FontSize As String
        Public FontBold As String
        Public LineColorA As String
        Public LineColorR As String
        Public LineColorG As String
        Public LineColorB As String
        Public LineId As String
        Public LineBold As String
        Public LeftPoint As String
        Public TopPoint As String
        Public RightPoint As String
        Public BottomPoint As String
        Public StringFormat As String
        Public Fill As String
        Public FillColorA As String
        Public FillColorR As String
        Public FillColorG As String
        Public FillColorB As String
        Public Length As String
        Public TextString As String
        Public AutoCrlf As String
        Public DataField As String
        Public Repeat As String
        Public Frozen As String
    End Structure

    ''' <summary>
    ''' Raw text slices of the page layout string. Sizes and margins are in tenths of a millimetre,
    ''' and the other fields are small codes parsed with MfnCInt.
    ''' </summary>
    Private Structure mstcPrintPageInfo
        Public Height As String
        Public Width As String
        Public PrintDirection As String
        Public LeftMargin As String
        Public TopMargin As String
        Public RightMargin As String
        Public BottomMargin As String
        Public PageMaxRow As String
        Public PageMaxCol As String
        Public ReportType As String
        Public PrintMode As String
        Public PrintOrder As String
        Public ColHeader As String
        Public RowHeader As String
    End Structure

End Class
