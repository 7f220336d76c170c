''' <summary>
''' Orders strings by all but their last three characters using binary StrComp, then breaks ties on
''' those three characters in reverse order: "AB001" versus "AB002" yields 1, so "AB002" sorts
''' first. Each string needs at least three characters.
''' </summary>
Public Class clsStrComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim intResult As Integer = 0

        Dim a As String = CStr(x)
        Dim b As String = CStr(y)

        Dim strA As String = ""
        Dim strB As String = ""

        strA = a.Substring(0, a.Length - 3)
        strB = b.Substring(0, b.Length - 3)
        intResult = StrComp(strA, strB, 0)

        If intResult = 0 Then
            strA = a.Substring(a.Length - 3, 3)
            strB = b.Substring(b.Length - 3, 3)
            intResult = StrComp(strA, strB, 0)
            intResult *= -1
        End If

        Return intResult
    End Function

End Class
