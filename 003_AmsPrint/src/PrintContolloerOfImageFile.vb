Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class AmsPrint

    ''' <summary>
    ''' Print controller of the file modes: each page is drawn on a white bitmap the size of the
    ''' page. In the print pass the bitmap is saved under the name PrintPage records for that page,
    ''' the base path, the three-digit page number and .tmp; PrintOut then gives it the extension.
    ''' The count pass saves nothing.
    ''' </summary>
    Private Class PrintContolloerOfImageFile
        Inherits PrintController

        Private Const IMAGE_DPI As Single = 96
        Private mstrFileBase As String
        Private mFormat As Imaging.ImageFormat
        Private mstrFileExt As String
        Private mintPage As Integer = 0
        Private mBitmap As Bitmap = Nothing
        Private mGraphics As Graphics = Nothing

        Public Property OperationMode As OPERATION_MODE = OPERATION_MODE.PAGE_COUNT_MODE

        Public Sub New(ByVal PstrFileBase As String, ByVal PFormat As Imaging.ImageFormat, ByVal PstrFileExt As String)
            mstrFileBase = PstrFileBase
            mFormat = PFormat
            mstrFileExt = PstrFileExt
        End Sub

        Public Overrides Sub OnStartPrint(ByVal document As PrintDocument, ByVal e As PrintEventArgs)
            mintPage = 0
        End Sub

        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            mintPage = mintPage + 1
            ' PageBounds is in hundredths of an inch.
            mBitmap = New Bitmap(CInt(Math.Ceiling(e.PageBounds.Width * IMAGE_DPI / 100)), CInt(Math.Ceiling(e.PageBounds.Height * IMAGE_DPI / 100)))
            mBitmap.SetResolution(IMAGE_DPI, IMAGE_DPI)
            mGraphics = Graphics.FromImage(mBitmap)
            mGraphics.Clear(Color.White)
            Return mGraphics
        End Function

        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            mGraphics.Dispose()
            If OperationMode = OPERATION_MODE.PRINT_MODE Then
                mBitmap.Save(mstrFileBase & mintPage.ToString("000") & TEMP_FILE_EXT, mFormat)
            End If
            mBitmap.Dispose()
        End Sub
    End Class

End Class
