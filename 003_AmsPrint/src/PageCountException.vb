''' <summary>
''' Thrown by AmsPrint's report routines to leave PrintPage at the end of the page-count pass.
''' </summary>
Public Class PageCountException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
