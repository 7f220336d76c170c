Imports System.ComponentModel
Imports System.IO
Imports BriraRen.BriraRen
Imports JvLinkConnect
Imports Xunit

''' <summary>
''' A fresh database in a temporary folder with every table created, the way clsDbCreate opens
''' one, and record lines built from (position, text) pairs.
''' </summary>
Friend Module StructTestDb
    Friend Sub Open()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "jvlink" & Guid.NewGuid().ToString("N"))
        clsDbCreate.GsbSetDatabasePath(folder)
        Assert.True(clsDbCreate.gBriraRen.DBCreate(clsDbCreate.SYSTEM_NAME))
        Assert.True(clsTbCreate.GfnJraVanTableCreate())
        Assert.True(clsTbCreate.GfnOriginalTableCreate())
        frmDllCommon.BackgroundWorker = New BackgroundWorker()
        frmDllCommon.JvLinkDll = New ProgressSink()
    End Sub

    ''' <summary>A line of the given width: blanks, each text at its 1-based position, CRLF last.</summary>
    Friend Function Line(ByVal width As Integer, ByVal ParamArray posText() As Object) As String
        Dim chars() As Char = Space(width - 2).ToCharArray()
        For i As Integer = 0 To posText.Length - 1 Step 2
            CStr(posText(i + 1)).CopyTo(0, chars, CInt(posText(i)) - 1, CStr(posText(i + 1)).Length)
        Next
        Return New String(chars) & vbCrLf
    End Function

    ''' <summary>Every row of a table, read on its key fields with blank values.</summary>
    Friend Function Rows(ByVal table As String, ByVal ParamArray keyFields() As String) As List(Of String)
        Dim result As New List(Of String)
        Dim sel() As SelectInfo = Array.ConvertAll(keyFields, Function(f) clsTbCreate.GfnSetSelectFieldInfo(f, ""))
        Dim data As Object = ""
        Dim mode As READMODE = READMODE.READ_FIRST
        Do While clsDbCreate.gBriraRen.DataSelect(table, 0, sel, data, COMPPARE.COMP_EQU, mode)
            result.Add(CStr(data))
            data = ""
            mode = READMODE.READ_NEXT
        Loop
        Return result
    End Function

    Friend Function Field(ByVal name As String, ByVal size As Long, Optional ByVal key As PRIMARY_KEY = PRIMARY_KEY.NOT_KEY) As DataFieldInfo
        Return clsTbCreate.GfnSetFieldInfo(name, size, key)
    End Function
End Module

''' <summary>
''' Takes the progress that the transfers report to the download dialog (frmDllCommon.JvLinkDll).
''' </summary>
Public Class ProgressSink
    Public Sub GsbSetImportCountText(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
    End Sub
    Public Sub GsbSetImportProgressInit(ByVal PintMaxValue As Integer)
    End Sub
    Public Sub GsbImportProgress(ByVal PintValue As Integer, ByVal PintMaxValue As Integer)
    End Sub
End Class
