Imports System.Drawing

''' <summary>
''' A picture for the picture items (04) of a report, matched by the item's name.
''' </summary>
Public Class AmsBitmapFile
    Private mBitmapImage As Bitmap = Nothing

    Public Property ItemName As String = ""

    ''' <summary>
    ''' Each read gives a new copy, because AmsPrint disposes the image it has drawn.
    ''' </summary>
    Public Property BitmapImage As Bitmap
        Get
            If mBitmapImage Is Nothing Then
                Return Nothing
            End If
            Return New Bitmap(mBitmapImage)
        End Get
        Set(ByVal value As Bitmap)
            mBitmapImage = value
        End Set
    End Property
End Class
