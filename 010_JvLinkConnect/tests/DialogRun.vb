Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports JvLinkConnect
Imports Xunit

''' <summary>
''' One run of a 010 dialog against the data-service stand-in: a fresh database folder, the
''' stand-in's data and events folders, record lines in each table's layout, and the dialog's
''' message boxes answered (and kept) while the UI thread is pumped.
''' </summary>
Friend Class DialogRun
    Implements IDisposable

    Public Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)
    ''' <summary>Race key fields shared by the race records of the tests: 2024-03-15, course 05, meeting 01, day 02, race 11.</summary>
    Public Shared ReadOnly Race As String() = {"Year=2024", "MonthDay=0315", "JyoCD=05", "Kaiji=01", "Nichiji=02", "RaceNum=11"}
    Public ReadOnly DbDir As String
    Public ReadOnly DataDir As String
    Public ReadOnly EventDir As String
    ''' <summary>Text of every message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Button that answers the next message boxes.</summary>
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly mRoot As String
    Private ReadOnly mOldContext As SynchronizationContext
    Private WithEvents mTimer As New System.Windows.Forms.Timer With {.Interval = 20}

    Public Sub New()
        mRoot = Path.Combine(Path.GetTempPath(), "jvrun_" & Guid.NewGuid().ToString("N"))
        DbDir = Path.Combine(mRoot, "db")
        DataDir = Path.Combine(mRoot, "data")
        EventDir = Path.Combine(mRoot, "events")
        Directory.CreateDirectory(DbDir)
        Directory.CreateDirectory(DataDir)
        Directory.CreateDirectory(EventDir)
        Environment.SetEnvironmentVariable("JVLINK_DATA_DIR", DataDir)
        Environment.SetEnvironmentVariable("JVLINK_EVENT_DIR", EventDir)
        ' The dialogs' workers hand their results back to this thread through its message loop.
        mOldContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        mTimer.Start()
        Assert.True(clsDbCreate.GfnDatabaseCheck(DbDir))
    End Sub

    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If frm.Modal AndAlso frm.GetType().Name = "MessageBoxForm" AndAlso frm.DialogResult = DialogResult.None Then
                Messages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                frm.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>Pumps the UI thread until done() holds; fails after 30 seconds.</summary>
    Public Sub WaitFor(done As Func(Of Boolean), what As String)
        Dim limit As Date = Now.AddSeconds(30)
        Do Until done()
            If Now > limit Then Throw New TimeoutException(what & " / messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Writes a data file of record lines for the stand-in.</summary>
    Public Sub DataFile(name As String, ParamArray lines As String())
        File.WriteAllText(Path.Combine(DataDir, name), String.Join(vbCrLf, lines) & vbCrLf, Sjis)
    End Sub

    ''' <summary>
    ''' A record line in the layout of the table class (its MfnGetFields): RecordSpec = kind,
    ''' DataKubun 1, MakeDate 20240315, then the "Field=value" pairs given; other fields blank.
    ''' </summary>
    Public Shared Function Rec(cls As Type, kind As String, ParamArray pairs As String()) As String
        Dim values As New Dictionary(Of String, String) From {{"RecordSpec", kind}, {"DataKubun", "1"}, {"MakeDate", "20240315"}}
        For Each pair As String In pairs
            values(pair.Split("="c)(0)) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        Dim line As New StringBuilder
        For Each field As BriraRen.BriraRen.DataFieldInfo In Fields(cls)
            If field.strFiledName <> "crlf" Then
                Dim value As String = If(values.ContainsKey(field.strFiledName), values(field.strFiledName), "")
                line.Append(Left(value & Space(CInt(field.lngSize)), CInt(field.lngSize)))
            End If
        Next
        Return line.ToString()
    End Function

    ''' <summary>A record line of the race <see cref="Race"/> with more "Field=value" pairs.</summary>
    Public Shared Function RaceRec(cls As Type, kind As String, ParamArray more As String()) As String
        Return Rec(cls, kind, Race.Concat(more).ToArray())
    End Function

    ''' <summary>Asserts the number of rows in the table of the class.</summary>
    Public Shared Sub AssertRows(cls As Type, table As String, count As Integer)
        Assert.True(count = Rows(cls, table).Count, table)
    End Sub

    ''' <summary>Every record line in the table of the class, read on its key fields.</summary>
    Public Shared Function Rows(cls As Type, table As String) As List(Of String)
        Return StructTestDb.Rows(table, Fields(cls).Where(Function(f) f.enuPrimaryKey <> BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY).Select(Function(f) f.strFiledName).ToArray())
    End Function

    Private Shared Function Fields(cls As Type) As BriraRen.BriraRen.DataFieldInfo()
        Return CType(cls.GetMethod("MfnGetFields", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, Nothing), BriraRen.BriraRen.DataFieldInfo())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
        SynchronizationContext.SetSynchronizationContext(mOldContext)
        Environment.SetEnvironmentVariable("JVLINK_DATA_DIR", Nothing)
        Environment.SetEnvironmentVariable("JVLINK_EVENT_DIR", Nothing)
        Try
            Directory.Delete(mRoot, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
