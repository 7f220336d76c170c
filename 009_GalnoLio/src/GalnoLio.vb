' Appends timestamped, level-tagged lines to a Shift_JIS log file in a "log" folder beside the
' executing assembly, named after the current process. The four public level methods differ only
' in the tag passed to sbOutputLog, which builds the line and opens, writes and closes the file on
' every call. The folder is created on demand, and sbDelLogFile removes the same file.
Imports System.IO

Public Class GalnoLio
    'ログファイル名
    Private MstrDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\log"
    ''' <summary>
    ''' The directory and file name are fixed when the instance is created, so writes and deletion
    ''' share one path.
    ''' </summary>
    Private MstrFile As String = System.Diagnostics.Process.GetCurrentProcess.ProcessName + "_Log.log"
    ''' <summary>
    ''' ログ種類
    ''' </summary>
    Public Enum eMode
        Debug
        Info
        Warn
        Err
    End Enum


    ''' <summary>
    ''' エラーログ
    ''' </summary>
    ''' <param name="strLog">件名</param>
    Sub GsbErr(ByVal strLog As String)
        sbOutputLog(eMode.Err, strLog)
    End Sub
    ''' <summary>
    ''' インフォログ
    ''' </summary>
    ''' <param name="strLog">件名</param>
    Sub GsbInfo(ByVal strLog As String)
        sbOutputLog(eMode.Info, strLog)
    End Sub
    ''' <summary>
    ''' 警告ログ
    ''' </summary>
    ''' <param name="strLog">件名</param>
    Sub GsbWarn(ByVal strLog As String)
        sbOutputLog(eMode.Warn, strLog)
    End Sub
    ''' <summary>
    ''' デバッグログ
    ''' </summary>
    ''' <param name="strLog">件名</param>
    Sub GsbDebug(ByVal strLog As String)
        sbOutputLog(eMode.Debug, strLog)
    End Sub

    ''' <summary>
    ''' Builds "yyyy/MM/dd HH:mm:ss [TAG]message" and appends it.
    ''' </summary>
    Private Sub sbOutputLog(ByVal eLogMode As eMode, ByVal strLog As String)
        Dim strMsg As String = ""

        Dim strAllMsg As String = ""
        Dim strFileName As String = MstrDir + "\" + MstrFile
        Dim bolFlg As Boolean = False
        Dim byteMsg As Byte() = Nothing

        'ログ種類設定
        Select Case eLogMode
            Case eMode.Debug
                strMsg = "[DEBUG]"
            Case eMode.Info
                strMsg = "[INFO]"
            Case eMode.Warn
                strMsg = "[WARN]"
            Case eMode.Err
                strMsg = "[ERROR]"
        End Select

        '頭文字に時間を作成
        strAllMsg = Date.Now.Year.ToString + "/" + Date.Now.ToString("MM/dd HH:mm:ss") + " " + strMsg + strLog

        'ログフォルダがない場合作成
        If Not Directory.Exists(MstrDir) Then
            ' Creating the folder first lets the StreamWriter below create the file itself.
            Directory.CreateDirectory(MstrDir)
        End If

        'ログファイルのエンコードに合わせる
        Dim encSHIFT_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        ' The prefix guarantees at least two bytes, so checking the last two is always in range.
        byteMsg = encSHIFT_JIS.GetBytes(strAllMsg)

        'テキストに改行コードが含まれている場合の不具合対策
        If byteMsg(byteMsg.Length - 2) = &HD And byteMsg(byteMsg.Length - 1) = &HA Then
            ' A message already ending in CR LF, such as "abc\r\n", is written without WriteLine
            ' so no blank line follows it.
            bolFlg = True
        End If
        byteMsg = Nothing

        ' True opens in append mode, creating the file when absent.
        Using sw As New StreamWriter(strFileName, True, System.Text.Encoding.GetEncoding("shift_jis"))
            If bolFlg = False Then
                sw.WriteLine(strAllMsg)
            Else
                sw.Write(strAllMsg)
            End If
            sw.Close()
        End Using

    End Sub

    ''' <summary>
    ''' ログファイルを削除する関数
    ''' </summary>
    Public Sub sbDelLogFile()
        ' Does nothing when the file does not exist.
        Dim strFileName As String = MstrDir + "\" + MstrFile

        '存在する場合はログファイルを削除
        If IO.File.Exists(strFileName) Then
            IO.File.Delete(strFileName)
        End If
    End Sub

End Class
