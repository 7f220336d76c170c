Imports System.IO
Imports System.Text
Imports BriraRen.BriraRen
Imports JvLinkConnect
Imports Xunit

' clsDbCreate holds one shared database handle, so no two tests may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests of database creation, version conversion, dated record replacement and table copy and
''' move. Each test starts from NewDatabase, so the shared clsDbCreate handle works on a new, empty
''' temporary folder and no test depends on rows left by another.
''' </summary>
Public Class DatabaseJobTest
    Private Shared Function NewDatabase() As String
        ' A GUID in "N" format is 32 hex digits with no hyphens, so every call names a folder no
        ' earlier test has used.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "jvlink" & Guid.NewGuid().ToString("N"))
        ' Asserting here makes a failed setup stop the test at once rather than at a later query
        ' on a database that isn't open.
        Assert.True(clsDbCreate.GfnDatabaseCheck(folder))
        Return folder
    End Function

    ''' <summary>A 60-byte JV_HC_HANRO line for horse 2019100001, trained 2024/01/10 06:00.</summary>
    Private Shared Function HcLine(ByVal makeDate As String, ByVal haronTime4 As String) As String
        ' The parts are 3 + 8 + 1 + 8 + 4 + 10 + 4 + 20 characters plus CRLF, making the 60 bytes.
        ' Only the make date and the time field vary, so every line built here has the same key,
        ' the one ReadHc selects on.
        Return "HC1" & makeDate & "1" & "20240110" & "0600" & "2019100001" & haronTime4 & "12004991240375122121" & vbCrLf
    End Function

    Private Shared Function ReadHc(ByVal table As String) As String
        ' These four fields are the key parts fixed by HcLine; with COMP_EQU and READ_FIRST the
        ' read returns the one line stored under that key.
        Dim sel() As SelectInfo = {clsTbCreate.GfnSetSelectFieldInfo("TresenKubun", "1"), clsTbCreate.GfnSetSelectFieldInfo("ChokyoDate", "20240110"),
                                   clsTbCreate.GfnSetSelectFieldInfo("ChokyoTime", "0600"), clsTbCreate.GfnSetSelectFieldInfo("KettoNum", "2019100001")}
        Dim data As Object = ""
        ' The handle's error text becomes the assertion message, so a failed read shows the
        ' database's own reason.
        Assert.True(clsDbCreate.gBriraRen.DataSelect(table, 0, sel, data, COMPPARE.COMP_EQU, READMODE.READ_FIRST), clsDbCreate.GsbBriraRenErrMessage)
        Return CStr(data)
    End Function

    <Fact>
    Public Sub DatabaseCheckCreatesTheDatabaseAndEveryTableAndAcceptsThemAgain()
        Dim folder As String = NewDatabase()
        Dim names() As String = Nothing
        Assert.True(clsDbCreate.gBriraRen.TableNameGet(names))
        ' 40 is the whole set after creation, JRA-VAN tables and the program's own tables (such as
        ' the course image table) together.
        Assert.Equal(40, names.Length)
        Assert.Contains(clsJV_UM_UMA.gstrTNM_JvUmUma, names)
        Assert.Contains(clsCOURSE_IMG.gstrTNM_CourseImg, names)
        Assert.Equal(clsDbCreate.GstrSystemName, clsDbCreate.GsbAmsAplName)

        ' Tables that already exist count as success.
        Assert.True(clsTbCreate.GfnJraVanTableCreate())
        ' Running both creators again must still report success, and the later count of 40 shows
        ' that no table was added twice.
        Assert.True(clsTbCreate.GfnOriginalTableCreate())
        Assert.True(clsDbCreate.GfnDatabaseCheck(folder))
        Assert.True(clsDbCreate.gBriraRen.TableNameGet(names))
        Assert.Equal(40, names.Length)
    End Sub

    ''' <summary>The course-change table pairs each distance with its track code.</summary>
    <Fact>
    Public Sub CourseChangeTableNamesBothTrackCodes()
        NewDatabase()
        Dim info() As DataFieldInfo = Nothing
        Assert.True(clsDbCreate.gBriraRen.TableFieldInfoGet(clsJV_CC_INFO.gstrTNM_JvCcInfo, info))
        ' Skip(10).Take(4) picks the 11th to 14th fields; the names are compared exactly as the
        ' table defines them, "TruckCd" included.
        Assert.Equal({"Kyori1", "TruckCd1", "Kyori2", "TruckCd2"}, info.Skip(10).Take(4).Select(Function(f) f.strFiledName))
    End Sub

    <Fact>
    Public Sub OutOfDateDatabaseIsConvertedOnlyWhenConversionIsOn()
        Dim folder As String = NewDatabase()
        Dim file As String = Path.Combine(folder, "TBLNM.adtl")
        Dim header() As Byte = IO.File.ReadAllBytes(file)
        ' The version stamp sits at byte 50 of the table-name file; writing an older one there
        ' makes the database look out of date.
        Encoding.ASCII.GetBytes("V05.01.01").CopyTo(header, 50)
        IO.File.WriteAllBytes(file, header)
        Try
            clsDbCreate.GsbAmsExecuteConvert = False
            Assert.False(clsDbCreate.GfnDatabaseCheck(folder))
            Assert.Equal(ERR_STATUS.ERR_DB_CONVERT, clsDbCreate.GsbBriraRenErrCode)

            clsDbCreate.GsbAmsExecuteConvert = True
            ' With message type None the conversion shows no dialog, so nothing blocks the test.
            clsDbCreate.GsbAmsExecuteConvertMsgShow = clsDbCreate.eDbConvertMsgType.None
            Assert.True(clsDbCreate.GfnDatabaseCheck(folder))
            ' A second check passes without converting again, because the stamp now reads
            ' V05.02.00.
            Assert.True(clsDbCreate.GfnDatabaseCheck(folder))
            Assert.Equal("V05.02.00", clsDbCreate.GsbBriraRenVersion)

            ' The header array still holds the old stamp, so writing it back undoes the conversion
            ' for the direct GfnDatabaseConvert call.
            IO.File.WriteAllBytes(file, header)
            Assert.True(clsDbCreate.GfnDatabaseConvert("", folder))
            Assert.True(clsDbCreate.GfnDatabaseCheck(folder))
            Assert.Equal("V05.02.00", clsDbCreate.GsbBriraRenVersion)
        Finally
            ' The flag is shared state, so it is reset even on failure; later tests then see
            ' conversion off.
            clsDbCreate.GsbAmsExecuteConvert = False
        End Try
    End Sub

    <Fact>
    Public Sub RecordLineIsReplacedOnlyByANewerMakeDate()
        NewDatabase()
        Dim table As String = clsJV_HC_HANRO.gstrTNM_JvHcHanro
        Assert.True(clsJvCommon.gfnDataWrite(clsDbCreate.gBriraRen, table, HcLine("20240111", "0500"), "", True))
        ' Trace: 20240111 is stored first; 20240112 is newer, so it replaces it; 20240101 is older
        ' and is ignored, yet the write still returns True.
        Assert.True(clsJvCommon.gfnDataWrite(clsDbCreate.gBriraRen, table, HcLine("20240112", "0510"), "", True))
        Assert.Equal(HcLine("20240112", "0510"), ReadHc(table))
        Assert.True(clsJvCommon.gfnDataWrite(clsDbCreate.gBriraRen, table, HcLine("20240101", "0520"), "", True))
        Assert.Equal(HcLine("20240112", "0510"), ReadHc(table))
        ' Without the update flag a stored line is kept whatever its date.
        Assert.True(clsJvCommon.gfnDataWrite(clsDbCreate.gBriraRen, table, HcLine("20240120", "0530"), "", False))
        Assert.Equal(HcLine("20240112", "0510"), ReadHc(table))
    End Sub

    <Fact>
    Public Sub TableIsCopiedWithItsRowsAndIndexThenMoved()
        NewDatabase()
        Dim table As String = clsJV_HC_HANRO.gstrTNM_JvHcHanro
        Dim info() As SelectInfo = Nothing
        Assert.True(clsJvCommon.gfnDataWrite(clsDbCreate.gBriraRen, table, HcLine("20240111", "0500"), "", True))

        Assert.True(clsJvCommon.gfnTableCopy(table, "COPY_HC"))
        Assert.Equal(HcLine("20240111", "0500"), ReadHc(table))
        Assert.Equal(HcLine("20240111", "0500"), ReadHc("COPY_HC"))
        Assert.True(clsDbCreate.gBriraRen.IndexFieldInfoGet("COPY_HC", 1, info))
        Assert.Equal(4, info.Length)

        ' After the move the old name is gone and the rows are readable under the new one.
        Assert.True(clsJvCommon.gfnTableMove("COPY_HC", "MOVED_HC"))
        Assert.False(clsJvCommon.gfnTableExists("COPY_HC"))
        Assert.Equal(HcLine("20240111", "0500"), ReadHc("MOVED_HC"))
        ' A prefix is enough for the lookup; "MOVED_" matches MOVED_HC.
        Assert.True(clsJvCommon.gfnTableFindStartsWith("MOVED_"))
    End Sub
End Class
