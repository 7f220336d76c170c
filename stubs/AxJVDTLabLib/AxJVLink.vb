' STAND-IN for the outside data-service control AxJVDTLabLib.AxJVLink ("JV-Link"), which needs COM
' and an online data service that cannot be had here. Written from its callers in 010_JvLinkConnect
' only: it holds just the members they use, and serves the data from local files instead of the
' service. It is a plain WinForms Control so the forms' designers and a WindowsFormsHost can hold it.
'
' Settings (environment variables, read when the control is created):
'   JVLINK_DATA_DIR   folder of the data files (default: JVData beside the program)
'   JVLINK_EVENT_DIR  folder watched by JVWatchEvent (default: JVLINK_DATA_DIR\events)
'   JVLINK_VERSION    value of m_JVLinkVersion, 4 digits (default "0490", the current layouts)
'
' Files in the data folder, Shift_JIS text, one record per line (the record kind in its first 2
' characters, e.g. "RA", "SE", "UM", "HC"):
'   <kind><yyyyMMddHHmmss><anything>   accumulated data for JVOpen, e.g. RACE20240315120000.txt,
'                                      SLOP20240310090000.txt. The 14 digits are the file's time
'                                      stamp; JVOpen(dataspec, fromTime) takes, for each 4-character
'                                      kind in dataspec, the files stamped later than fromTime, in
'                                      name order.
'   <kind><key><anything>              real-time data for JVRTOpen(kind, key), e.g.
'                                      0B1220240315.txt (key yyyyMMdd) or 0B122024031505010211.txt
'                                      (a race key); all files starting with kind and key, in name
'                                      order.
' Files in the events folder: <Name>_<key>[.ext], Name one of Pay, Weather, Avoid, CourseChange,
' JockeyChange, TimeChange, Weight; a file created there after JVWatchEvent raises JVEvt<Name>
' with the key, on the UI thread.
'
' Return codes are those that 010's frmDllCommon.gJvErrorMessage explains.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

Public Class AxJVLink
    Inherits Control
    Implements ISupportInitialize

    Private Shared ReadOnly SjisEncoding As Encoding = Encoding.GetEncoding(932)

    Public Event JVEvtPay(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtPayEvent)
    Public Event JVEvtWeather(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtWeatherEvent)
    Public Event JVEvtAvoid(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtAvoidEvent)
    Public Event JVEvtCourseChange(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtCourseChangeEvent)
    Public Event JVEvtJockeyChange(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtJockeyChangeEvent)
    Public Event JVEvtTimeChange(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtTimeChangeEvent)
    Public Event JVEvtWeight(ByVal sender As Object, ByVal e As _IJVLinkEvents_JVEvtWeightEvent)

    ' Every JV method takes this lock: the dialogs call some of them from worker threads.
    Private ReadOnly mLock As New Object
    Private ReadOnly mDataDir As String
    Private ReadOnly mEventDir As String
    Private ReadOnly mVersion As String
    Private mInit As Boolean
    Private mOpen As Boolean
    ' Set by an open that found no data: reading then ends at once (0) instead of failing.
    Private mNoData As Boolean
    Private mFiles As New List(Of String)
    Private mIndex As Integer
    Private mReader As StreamReader
    Private mCurrentStamp As String = ""
    Private mLastStamp As String = ""
    Private mWatcher As FileSystemWatcher
    Private mContext As SynchronizationContext
    Private mOcxState As AxHost.State

    Public Sub New()
        mDataDir = Environment.GetEnvironmentVariable("JVLINK_DATA_DIR")
        If String.IsNullOrEmpty(mDataDir) Then mDataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JVData")
        mEventDir = Environment.GetEnvironmentVariable("JVLINK_EVENT_DIR")
        If String.IsNullOrEmpty(mEventDir) Then mEventDir = Path.Combine(mDataDir, "events")
        mVersion = Environment.GetEnvironmentVariable("JVLINK_VERSION")
        If String.IsNullOrEmpty(mVersion) Then mVersion = "0490"
    End Sub

    ''' <summary>Designer state of the original control; kept and not used.</summary>
    Public Property OcxState As AxHost.State
        Get
            Return mOcxState
        End Get
        Set(ByVal value As AxHost.State)
            mOcxState = value
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>Version as 4 digits, from JVLINK_VERSION.</summary>
    Public ReadOnly Property m_JVLinkVersion As String
        Get
            Return mVersion
        End Get
    End Property

    ''' <summary>yyyyMMddHHmmss stamp of the file being read; after the last file, the newest one opened.</summary>
    Public ReadOnly Property m_CurrentFileTimeStamp As String
        Get
            SyncLock mLock
                Return mCurrentStamp
            End SyncLock
        End Get
    End Property

    ''' <summary>Checks the caller's sid: 0, or -101 empty, -102 over 64 bytes, -103 leading space.</summary>
    Public Function JVInit(ByVal sid As String) As Integer
        SyncLock mLock
            If String.IsNullOrEmpty(sid) Then Return -101
            If SjisEncoding.GetByteCount(sid) > 64 Then Return -102
            If sid.StartsWith(" ") Then Return -103
            mInit = True
            Return 0
        End SyncLock
    End Function

    ''' <summary>Shows the settings this stand-in runs with (the service's own settings dialog is not there).</summary>
    Public Function JVSetUIProperties() As Integer
        MessageBox.Show("JVLINK_DATA_DIR=" & mDataDir & vbCrLf & "JVLINK_EVENT_DIR=" & mEventDir & vbCrLf &
                        "JVLINK_VERSION=" & mVersion, "JV-Link")
        Return 0
    End Function

    ''' <summary>
    ''' Selects the accumulated files of each kind in dataspec stamped later than fromTime. 0 when
    ''' some are found (readCount and downloadCount = their number, lastFileTimeStamp = the newest
    ''' stamp), -1 when none.
    ''' </summary>
    Public Function JVOpen(ByVal dataspec As String, ByVal fromTime As String, ByVal [option] As Integer,
                           ByRef readCount As Integer, ByRef downloadCount As Integer,
                           ByRef lastFileTimeStamp As String) As Integer
        SyncLock mLock
            Dim ret As Integer = CheckOpen(dataspec)
            If ret <> 0 Then Return ret
            If fromTime Is Nothing OrElse fromTime.Length <> 14 OrElse Not IsDigits(fromTime) Then Return -112
            If [option] < 1 OrElse [option] > 4 Then Return -115
            Dim files As New List(Of String)
            For i As Integer = 0 To dataspec.Length - 4 Step 4
                Dim kind As String = dataspec.Substring(i, 4)
                Dim found As New List(Of String)
                For Each f As String In Directory.GetFiles(mDataDir)
                    Dim name As String = Path.GetFileName(f)
                    If name.Length >= 18 AndAlso name.StartsWith(kind, StringComparison.OrdinalIgnoreCase) AndAlso
                       IsDigits(name.Substring(4, 14)) AndAlso String.CompareOrdinal(name.Substring(4, 14), fromTime) > 0 Then
                        found.Add(f)
                    End If
                Next
                found.Sort(Function(a, b) String.CompareOrdinal(Path.GetFileName(a), Path.GetFileName(b)))
                files.AddRange(found)
            Next
            mNoData = (files.Count = 0)
            If mNoData Then Return -1
            StartFiles(files, fromTime)
            readCount = files.Count
            downloadCount = files.Count
            lastFileTimeStamp = mLastStamp
            Return 0
        End SyncLock
    End Function

    ''' <summary>Selects the real-time files named by each kind in dataspec followed by key. 0, or -1 when none.</summary>
    Public Function JVRTOpen(ByVal dataspec As String, ByVal key As String) As Integer
        SyncLock mLock
            Dim ret As Integer = CheckOpen(dataspec)
            If ret <> 0 Then Return ret
            If key Is Nothing OrElse key.Trim() = "" Then Return -114
            Dim files As New List(Of String)
            For i As Integer = 0 To dataspec.Length - 4 Step 4
                Dim prefix As String = dataspec.Substring(i, 4) & key.Trim()
                Dim found As New List(Of String)
                For Each f As String In Directory.GetFiles(mDataDir)
                    If Path.GetFileName(f).StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then found.Add(f)
                Next
                found.Sort(StringComparer.Ordinal)
                files.AddRange(found)
            Next
            mNoData = (files.Count = 0)
            If mNoData Then Return -1
            StartFiles(files, "")
            Return 0
        End SyncLock
    End Function

    ''' <summary>Number of opened files present (all local, so all of them), -503 when one has gone.</summary>
    Public Function JVStatus() As Integer
        SyncLock mLock
            If Not mOpen Then Return -203
            For Each f As String In mFiles
                If Not File.Exists(f) Then Return -503
            Next
            Return mFiles.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' Next record line with CRLF into buff; returns its Shift_JIS byte count (also put in size), -1
    ''' when a file has been read to its end (fileName is that file), 0 when all files are read.
    ''' </summary>
    Public Function JVRead(ByRef buff As String, ByRef size As Integer, ByRef fileName As String) As Integer
        SyncLock mLock
            If Not mOpen Then Return If(mNoData, 0, -203)
            Do
                If mIndex >= mFiles.Count Then
                    fileName = Path.GetFileName(mFiles(mFiles.Count - 1))
                    mCurrentStamp = mLastStamp
                    Return 0
                End If
                Dim current As String = mFiles(mIndex)
                If mReader Is Nothing Then
                    If Not File.Exists(current) Then Return -503
                    mReader = New StreamReader(current, SjisEncoding)
                    mCurrentStamp = StampOf(current)
                End If
                fileName = Path.GetFileName(current)
                Dim line As String = mReader.ReadLine()
                If line Is Nothing Then
                    CloseReader()
                    mIndex += 1
                    Return -1
                End If
                If line <> "" Then
                    buff = line & vbCrLf
                    size = SjisEncoding.GetByteCount(buff)
                    Return size
                End If
            Loop
        End SyncLock
    End Function

    ''' <summary>Drops the rest of the current file; the next JVRead goes on with the next file.</summary>
    Public Sub JVSkip()
        SyncLock mLock
            If mReader IsNot Nothing Then
                CloseReader()
                mIndex += 1
            End If
        End SyncLock
    End Sub

    Public Function JVClose() As Integer
        SyncLock mLock
            CloseReader()
            mFiles = New List(Of String)
            mOpen = False
            mNoData = False
            Return 0
        End SyncLock
    End Function

    ''' <summary>Writes a BMP showing the silks text to path. 0, -201 before JVInit, -118 bad path.</summary>
    Public Function JVFukuFile(ByVal pattern As String, ByVal filepath As String) As Integer
        Return DrawImage(pattern, filepath, ImageFormat.Bmp, 200, 60)
    End Function

    ''' <summary>Writes a GIF showing the course key to filepath. 0, -201 before JVInit, -118 bad path.</summary>
    Public Function JVCourseFile2(ByVal key As String, ByVal filepath As String) As Integer
        Return DrawImage(key, filepath, ImageFormat.Gif, 256, 128)
    End Function

    ''' <summary>Starts watching the events folder (created when missing). 0, or -201 before JVInit.</summary>
    Public Function JVWatchEvent() As Integer
        SyncLock mLock
            If Not mInit Then Return -201
            If mWatcher IsNot Nothing Then Return 0
            Directory.CreateDirectory(mEventDir)
            mContext = SynchronizationContext.Current
            mWatcher = New FileSystemWatcher(mEventDir)
            AddHandler mWatcher.Created, AddressOf EventFileArrived
            AddHandler mWatcher.Renamed, AddressOf EventFileArrived
            mWatcher.EnableRaisingEvents = True
            Return 0
        End SyncLock
    End Function

    Public Function JVWatchEventClose() As Integer
        SyncLock mLock
            If mWatcher IsNot Nothing Then
                mWatcher.Dispose()
                mWatcher = Nothing
            End If
            Return 0
        End SyncLock
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            JVWatchEventClose()
            JVClose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Init and open checks shared by JVOpen and JVRTOpen.
    Private Function CheckOpen(ByVal dataspec As String) As Integer
        If Not mInit Then Return -201
        If mOpen Then Return -202
        If dataspec Is Nothing OrElse dataspec.Length = 0 OrElse dataspec.Length Mod 4 <> 0 Then Return -111
        If Not Directory.Exists(mDataDir) Then Return -503
        Return 0
    End Function

    Private Sub StartFiles(ByVal files As List(Of String), ByVal fromTime As String)
        mFiles = files
        mIndex = 0
        mOpen = True
        mCurrentStamp = fromTime
        mLastStamp = fromTime
        For Each f As String In files
            Dim stamp As String = StampOf(f)
            If String.CompareOrdinal(stamp, mLastStamp) > 0 Then mLastStamp = stamp
        Next
    End Sub

    Private Sub CloseReader()
        If mReader IsNot Nothing Then
            mReader.Dispose()
            mReader = Nothing
        End If
    End Sub

    ' The 14 digits after the kind, or the file's write time when the name has none (real-time files).
    Private Shared Function StampOf(ByVal filePath As String) As String
        Dim name As String = Path.GetFileName(filePath)
        If name.Length >= 18 AndAlso IsDigits(name.Substring(4, 14)) Then Return name.Substring(4, 14)
        Return File.GetLastWriteTime(filePath).ToString("yyyyMMddHHmmss")
    End Function

    Private Shared Function IsDigits(ByVal text As String) As Boolean
        For Each c As Char In text
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function

    Private Function DrawImage(ByVal text As String, ByVal filepath As String, ByVal format As ImageFormat,
                               ByVal width As Integer, ByVal height As Integer) As Integer
        SyncLock mLock
            If Not mInit Then Return -201
        End SyncLock
        If String.IsNullOrEmpty(filepath) Then Return -118
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(filepath))
        If Not Directory.Exists(folder) Then Return -118
        Using bmp As New Bitmap(width, height), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawRectangle(Pens.Black, 0, 0, width - 1, height - 1)
            g.DrawString(text, Control.DefaultFont, Brushes.Black, New RectangleF(4, 4, width - 8, height - 8))
            bmp.Save(Path.GetFullPath(filepath), format)
        End Using
        Return 0
    End Function

    ' A file named <Name>_<key> came into the events folder: raise JVEvt<Name>(key) on the UI thread.
    Private Sub EventFileArrived(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        Dim name As String = Path.GetFileNameWithoutExtension(e.Name)
        Dim cut As Integer = name.IndexOf("_"c)
        If cut <= 0 Then Return
        Dim kind As String = name.Substring(0, cut)
        Dim key As String = name.Substring(cut + 1)
        Dim raise As New MethodInvoker(Sub() RaiseNamedEvent(kind, key))
        If IsHandleCreated Then
            BeginInvoke(raise)
        ElseIf mContext IsNot Nothing Then
            mContext.Post(Sub(state) raise(), Nothing)
        Else
            raise()
        End If
    End Sub

    Private Sub RaiseNamedEvent(ByVal kind As String, ByVal key As String)
        Select Case kind.ToUpperInvariant()
            Case "PAY" : RaiseEvent JVEvtPay(Me, New _IJVLinkEvents_JVEvtPayEvent With {.bstr = key})
            Case "WEATHER" : RaiseEvent JVEvtWeather(Me, New _IJVLinkEvents_JVEvtWeatherEvent With {.bstr = key})
            Case "AVOID" : RaiseEvent JVEvtAvoid(Me, New _IJVLinkEvents_JVEvtAvoidEvent With {.bstr = key})
            Case "COURSECHANGE" : RaiseEvent JVEvtCourseChange(Me, New _IJVLinkEvents_JVEvtCourseChangeEvent With {.bstr = key})
            Case "JOCKEYCHANGE" : RaiseEvent JVEvtJockeyChange(Me, New _IJVLinkEvents_JVEvtJockeyChangeEvent With {.bstr = key})
            Case "TIMECHANGE" : RaiseEvent JVEvtTimeChange(Me, New _IJVLinkEvents_JVEvtTimeChangeEvent With {.bstr = key})
            Case "WEIGHT" : RaiseEvent JVEvtWeight(Me, New _IJVLinkEvents_JVEvtWeightEvent With {.bstr = key})
        End Select
    End Sub
End Class

''' <summary>Event data of the JVEvt events: the key in bstr.</summary>
Public Class _IJVLinkEvents_JVEvtPayEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtWeatherEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtAvoidEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtCourseChangeEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtJockeyChangeEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtTimeChangeEvent
    Public bstr As String
End Class

Public Class _IJVLinkEvents_JVEvtWeightEvent
    Public bstr As String
End Class
