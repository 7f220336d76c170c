' Provides shared helpers in two groups: message dialogs, and table operations on the database
' objects held by clsDbCreate. Each dialog shows either a Windows Forms MessageBox or a MsgWindow,
' depending on wpfFlag. On the MsgWindow path it first raises a splash-window event chosen by
' SplashWindowExecType. The table helpers check whether a table exists, move or copy a table with
' its indexes and files, write records with a creation-date guard, and transfer one table into
' another. GfnJvTableTransfer_4X0 ties these together: it counts records, then either moves the
' whole table or reads, optionally converts and writes each record through gfnDataWrite, reporting
' progress through frmDllCommon and restoring the gBriraRen settings it switches off.
Imports AMSMessage

Public Class clsJvCommon

    ''' <summary>
    ''' Shared by every dialog method in the process: False selects MessageBox.Show, True selects a
    ''' MsgWindow preceded by the splash event.
    ''' </summary>
    Public Shared wpfFlag As Boolean = False
    ''' <summary>
    ''' Read only on the MsgWindow path; with DoNothing no splash event is raised before the window
    ''' opens.
    ''' </summary>
    Public Shared SplashWindowExecType As eSplashWindowExecType = eSplashWindowExecType.DoNothing
    ''' <summary>
    ''' スプラッシュウィンドウ非表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum eSplashWindowExecType
        DoNothing = 0       '何もしない
        Hide = 1            '非表示
        ForceClose = 2      '強制クローズ
    End Enum
    Public Delegate Sub SplashWindowHideDelegate()                       'スプラッシュウィンドウ非表示デリゲート
    Public Delegate Sub SplashWindowDisplayDelegate()                    'スプラッシュウィンドウ再表示デリゲート
    Public Delegate Sub SplashWindowForceCloseDelegate()                 'スプラッシュウィンドウ強制クローズデリゲート
    ''' <summary>
    ''' RaiseEvent with no handler attached does nothing, so the dialog still opens when the host
    ''' has not subscribed.
    ''' </summary>
    Public Shared Event SplashWindowHideEvent As SplashWindowHideDelegate
    Public Shared Event SplashWindowDisplayEvent As SplashWindowDisplayDelegate
    Public Shared Event SplashWindowForceCloseEvent As SplashWindowForceCloseDelegate

#Region "MsgWindowクラス(Windows Presentation Foundation ver)"
    ''' <summary>
    ''' Information ダイアログ
    ''' </summary>
    ''' <param name="PstrMessage">表示する文字列</param>
    ''' <param name="PstrTitle">Windowタイトル</param>
    ''' <remarks></remarks>
    Public Shared Sub gMessageInfoShow(ByVal PstrMessage As String, Optional ByVal PstrTitle As String = "情報")

        ' Any exception from the dialog or from a splash event handler is caught and dropped, so
        ' the caller carries on as though the message had been shown.
        Try
            If wpfFlag = False Then
                MessageBox.Show(PstrMessage, PstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                ' The event handlers run synchronously here, so they finish hiding or closing the
                ' splash window before the modal MsgWindow opens. Hide and ForceClose differ only
                ' in which event fires.
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()       'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                Call MsbInfoMsgWindowShow(PstrMessage, PstrTitle)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exclamation ダイアログ
    ''' </summary>
    ''' <param name="PstrMessage">表示する文字列</param>
    ''' <param name="PstrTitle">Windowタイトル</param>
    ''' <remarks></remarks>
    Public Shared Sub gMessageExclamationShow(ByVal PstrMessage As String, Optional ByVal PstrTitle As String = "警告")

        Try
            If wpfFlag = False Then
                ' Same branch layout as gMessageInfoShow; only the icon and default title differ.
                MessageBox.Show(PstrMessage, PstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Else
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()       'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                Call MsbExclamationMsgWindowShow(PstrMessage, PstrTitle)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Error ダイアログ
    ''' </summary>
    ''' <param name="PstrMessage">表示する文字列</param>
    ''' <param name="PstrTitle">Windowタイトル</param>
    ''' <remarks></remarks>
    Public Shared Sub gMessageErrorShow(ByVal PstrMessage As String, Optional ByVal PstrTitle As String = "エラー")

        Try
            If wpfFlag = False Then
                ' Same branch layout as gMessageInfoShow, with the error icon.
                MessageBox.Show(PstrMessage, PstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()           'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                Call MsbErrorMsgWindowShow(PstrMessage, PstrTitle)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exceptionエラーを表示する
    ''' </summary>
    ''' <param name="pex">例外</param>
    ''' <remarks></remarks>
    Public Shared Sub gExceptionMessage(ByVal pex As Exception)
        Try
            If wpfFlag = False Then
                ' Only pex.Message is shown, under a fixed title; the exception type and stack
                ' trace are not displayed.
                MessageBox.Show(pex.Message, "Exceptionエラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()       'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                Call MsbExceptionMsgWindowShow(pex)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' OK・Cancel ダイアログ
    ''' </summary>
    ''' <param name="PstrMessage">表示する文字列</param>
    ''' <param name="PstrTitle">Windowタイトル</param>
    ''' <returns>応答</returns>
    ''' <remarks></remarks>
    Public Shared Function gfnOkCancelMessage(ByVal PstrMessage As String, Optional ByVal PstrTitle As String = "確認") As MsgBoxResult
        ' Cancel is returned when the dialog throws, and on the MsgWindow path whenever the result
        ' is not OK.
        Dim RetValue As MsgBoxResult = MsgBoxResult.Cancel

        Try
            If wpfFlag = False Then
                ' The cast keeps the meaning because DialogResult.OK and Cancel have the same
                ' values as MsgBoxResult.Ok and Cancel (1 and 2). Button2 makes Cancel the default
                ' button.
                RetValue = CType(MessageBox.Show(PstrMessage, PstrTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2), MsgBoxResult)
            Else
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()           'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                ' RetValue is passed ByRef and is overwritten only when OK is chosen, so it
                ' otherwise keeps the Cancel set above.
                Call MsbOkCancelMsgWindowShow(PstrMessage, PstrTitle, RetValue)
            End If
        Catch ex As Exception
        End Try
        Return RetValue
    End Function

    ''' <summary>
    ''' Yes・No ダイアログ
    ''' </summary>
    ''' <param name="PstrMessage">表示する文字列</param>
    ''' <param name="PstrTitle">Windowタイトル</param>
    ''' <returns>応答</returns>
    ''' <remarks></remarks>
    Public Shared Function gfnYesNoMessage(ByVal PstrMessage As String, Optional ByVal PstrTitle As String = "確認") As MsgBoxResult
        ' No is the fallback result, used when the dialog throws or the window does not report
        ' Yes.
        Dim RetValue As MsgBoxResult = MsgBoxResult.No

        Try
            If wpfFlag = False Then
                ' DialogResult.Yes and No share their values with MsgBoxResult.Yes and No (6 and
                ' 7), so the cast is direct. Button2 makes No the default button.
                RetValue = CType(MessageBox.Show(PstrMessage, PstrTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2), MsgBoxResult)
            Else
                Select Case SplashWindowExecType
                    Case eSplashWindowExecType.Hide
                        RaiseEvent SplashWindowHideEvent()       'スプラッシュウィンドウ非表示デリゲート
                    Case eSplashWindowExecType.ForceClose
                        RaiseEvent SplashWindowForceCloseEvent()       'スプラッシュウィンドウ強制クローズデリゲート
                End Select
                ' As with OK/Cancel, RetValue changes only when the window reports Yes.
                Call MsbYesNoMsgWindowShow(PstrMessage, PstrTitle, RetValue)
            End If
        Catch ex As Exception
        End Try
        Return RetValue
    End Function

    ''' <summary>
    ''' gMessageInfoShow のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbInfoMsgWindowShow(ByVal PstrMessage As String, ByVal PstrTitle As String)
        ' A new MsgWindow is built per call. MsgInit runs only after the title, text, icon and
        ' buttons are set, and ShowDialog blocks until the window closes.
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        peMsgWin.MsgTitle = PstrTitle
        peMsgWin.MsgNaiyou = PstrMessage
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Information
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.OK
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()
    End Sub

    ''' <summary>
    ''' gMessageExclamationShow のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbExclamationMsgWindowShow(ByVal PstrMessage As String, ByVal PstrTitle As String)
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        peMsgWin.MsgTitle = PstrTitle
        peMsgWin.MsgNaiyou = PstrMessage
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Exclamation
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.OK
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()
    End Sub

    ''' <summary>
    ''' gMessageErrorShow のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbErrorMsgWindowShow(ByVal PstrMessage As String, ByVal PstrTitle As String)
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        peMsgWin.MsgTitle = PstrTitle
        peMsgWin.MsgNaiyou = PstrMessage
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Error
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.OK
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()
    End Sub

    ''' <summary>
    ''' gExceptionMessage のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbExceptionMsgWindowShow(ByVal pex As Exception)
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        ' The title is fixed rather than taken from a parameter, matching the MessageBox branch of
        ' gExceptionMessage.
        peMsgWin.MsgTitle = "Exceptionエラー"
        peMsgWin.MsgNaiyou = pex.Message
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Error
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.OK
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()
    End Sub

    ''' <summary>
    ''' gfnOkCancelMessage のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbOkCancelMsgWindowShow(ByVal PstrMessage As String, ByVal PstrTitle As String, ByRef RetValue As MsgBoxResult)
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        peMsgWin.MsgTitle = PstrTitle
        peMsgWin.MsgNaiyou = PstrMessage
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Question
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.OKCancel
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()

        ' Any other MsgResult leaves RetValue at the Cancel value the caller initialised.
        If peMsgWin.MsgResult = System.Windows.MessageBoxResult.OK Then
            RetValue = MsgBoxResult.Ok
        End If
    End Sub

    ''' <summary>
    ''' gfnYesNoMessage のMsgWindow表示（WPFの行のみ）
    ''' </summary>
    Private Shared Sub MsbYesNoMsgWindowShow(ByVal PstrMessage As String, ByVal PstrTitle As String, ByRef RetValue As MsgBoxResult)
        Dim peMsgWin As MsgWindow
        peMsgWin = New MsgWindow
        peMsgWin.MsgTitle = PstrTitle
        peMsgWin.MsgNaiyou = PstrMessage
        peMsgWin.MsgIcon = System.Windows.MessageBoxImage.Question
        peMsgWin.MsgButton = System.Windows.MessageBoxButton.YesNo
        peMsgWin.MsgInit()
        peMsgWin.ShowDialog()

        ' Any other MsgResult leaves RetValue at the No value the caller initialised.
        If peMsgWin.MsgResult = System.Windows.MessageBoxResult.Yes Then
            RetValue = MsgBoxResult.Yes
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Lists every table name from gBriraRen and compares each with String.Equals, which is exact
    ''' and case-sensitive. A failed listing returns False, the same as an absent table.
    ''' </summary>
    Public Shared Function gfnTableExists(ByVal tableName As String) As Boolean
        gfnTableExists = False
        Dim tableNames() As String = Nothing
        Try
            If clsDbCreate.gBriraRen.TableNameGet(tableNames) = False Then
                Return False
            End If
            Dim string_value As String
            For Each string_value In tableNames
                'テーブルの存在チェック
                If string_value.Equals(tableName) Then
                    gfnTableExists = True
                    Exit For
                End If
            Next
            Return gfnTableExists
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same scan as gfnTableExists, but with a prefix test: "ABC" matches both "ABC" and "ABC+1",
    ''' and an empty tableName matches any listed name.
    ''' </summary>
    Public Shared Function gfnTableFindStartsWith(ByVal tableName As String) As Boolean
        gfnTableFindStartsWith = False
        Dim tableNames() As String = Nothing
        Try
            If clsDbCreate.gBriraRen.TableNameGet(tableNames) = False Then
                Return False
            End If
            Dim string_value As String
            For Each string_value In tableNames
                'テーブルの存在チェック
                If string_value.StartsWith(tableName) Then
                    gfnTableFindStartsWith = True
                    Exit For
                End If
            Next
            Return gfnTableFindStartsWith
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the destination from the source's field layout and numbered indexes, then moves
    ''' each divided sub-table recursively. It then copies every file whose name starts with the
    ''' source name and deletes the source. A False return after the recreate step leaves the
    ''' destination table already rebuilt.
    ''' </summary>
    Public Shared Function gfnTableMove(ByVal srcTableName As String, ByVal dstTableName As String) As Boolean
        Dim strNewName As String
        'データベースのテーブル名を取得する
        Dim lstInx As New List(Of BriraRen.BriraRen.FieldInfo())
        Dim fieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Dim inxFld() As BriraRen.BriraRen.FieldInfo = Nothing
        Dim selectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim m, j As Integer
        Dim allNames() As String = Nothing

        Try

            ' The field definitions are used twice: to create the destination table and to look up
            ' the size of each index field.
            If clsDbCreate.gBriraRen.TableFieldInfoGet(srcTableName, fieldInfo) = False Then
                Return False
            End If

            lstInx.Clear()
            ' Index numbers are probed as strings "1", "2", … until IndexFieldInfoGet fails, so a
            ' gap ends the scan. For example, indexes 1, 2 and 4 yield only 1 and 2.
            j = 1
            '登録されているインデックスリストとインデックスに登録されているフィールドの情報を取得する
            While clsDbCreate.gBriraRen.IndexFieldInfoGet(srcTableName, CStr(j), selectInfo)
                'フィールド名と文字列長(ゼロを含む)をセットする
                m = 0
                ' Each index field takes its name and size from the matching field definition. An
                ' index field with no matching definition is skipped, so inxFld can be shorter
                ' than selectInfo.
                For Each infa As BriraRen.BriraRen.SelectInfo In selectInfo
                    For Each info As BriraRen.BriraRen.DataFieldInfo In fieldInfo
                        If info.strFiledName = infa.strFiledName Then
                            ' ReDim Preserve allocates a new array each time, so the array already
                            ' added to lstInx for an earlier index is not altered when m restarts
                            ' at 0.
                            ReDim Preserve inxFld(m)
                            inxFld(m).strFiledName = info.strFiledName
                            inxFld(m).lngSize = info.lngSize
                            m += 1
                            Exit For
                        End If
                    Next
                Next
                lstInx.Add(CType(inxFld, BriraRen.BriraRen.FieldInfo()))
                j += 1
            End While

            ' The result is ignored, so a destination that does not exist does not stop the move;
            ' an existing destination is dropped before being recreated.
            clsDbCreate.gBriraRen.TableDelete(dstTableName)

            If clsDbCreate.gBriraRen.TableCreate(dstTableName, fieldInfo) = False Then
                Return False
            End If

            'データベースのテーブル名を取得する
            j = 1
            ' Indexes are added back under the same numbers 1..n in the order found, so the
            ' destination's index numbering matches the source's.
            For Each inxFld In lstInx
                If clsDbCreate.gBriraRen.TableAddIndex(dstTableName, CStr(j), inxFld) = False Then
                    Return False
                End If
                j += 1
            Next

            ' The sub-tables of a divided table (name+value) are listed only by BriraRen itself.
            ' Each is moved as a table of its own before the files are copied, or its rows are lost.
            CType(clsDbCreate.gBriraRen, BriraRen.BriraRen).TableNameGet(allNames)
            ' If(allNames, {}) treats a Nothing list as empty. Moving "T" to "U" moves "T+1" to
            ' "U+1", because only the part after the source name is carried over. That recursive
            ' call in turn handles names starting with "T+1+".
            For Each subName As String In If(allNames, {})
                If subName.StartsWith(srcTableName & "+") AndAlso Not gfnTableMove(subName, dstTableName & subName.Substring(srcTableName.Length)) Then
                    Return False
                End If
            Next

            ' The wildcard picks up every file in BriraRenPath whose name begins with the source
            ' table name.
            Dim sFiles() As String = System.IO.Directory.GetFiles(clsDbCreate.gBriraRen.BriraRenPath, srcTableName + "*.*")

            For Each sFile As String In sFiles
                strNewName = sFile
                ' Replace works on the whole path string and replaces every occurrence. For
                ' example, T→U turns "…\T.idx" into "…\U.idx".
                strNewName = strNewName.Replace(srcTableName, dstTableName)
                ' File.Delete does not throw when the file is absent. Copy with overwrite True
                ' then writes the destination file whether or not the delete removed anything.
                IO.File.Delete(strNewName)
                IO.File.Copy(sFile, strNewName, True)
            Next
            ' The source table is deleted only after all files are copied; if the delete fails,
            ' False is returned and both tables remain.
            If clsDbCreate.gBriraRen.TableDelete(srcTableName) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the same steps as gfnTableMove but keeps the source table and does not move divided "+"
    ''' sub-tables.
    ''' </summary>
    Public Shared Function gfnTableCopy(ByVal srcTableName As String, ByVal dstTableName As String) As Boolean
        Dim strNewName As String
        'データベースのテーブル名を取得する
        Dim lstInx As New List(Of BriraRen.BriraRen.FieldInfo())
        Dim fieldInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Dim inxFld() As BriraRen.BriraRen.FieldInfo = Nothing
        Dim selectInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim m, j As Integer

        Try

            If clsDbCreate.gBriraRen.TableFieldInfoGet(srcTableName, fieldInfo) = False Then
                Return False
            End If

            lstInx.Clear()
            j = 1
            '登録されているインデックスリストとインデックスに登録されているフィールドの情報を取得する
            While clsDbCreate.gBriraRen.IndexFieldInfoGet(srcTableName, CStr(j), selectInfo)
                'フィールド名と文字列長(ゼロを含む)をセットする
                m = 0
                For Each infa As BriraRen.BriraRen.SelectInfo In selectInfo
                    For Each info As BriraRen.BriraRen.DataFieldInfo In fieldInfo
                        If info.strFiledName = infa.strFiledName Then
                            ReDim Preserve inxFld(m)
                            inxFld(m).strFiledName = info.strFiledName
                            inxFld(m).lngSize = info.lngSize
                            m += 1
                            Exit For
                        End If
                    Next
                Next
                lstInx.Add(CType(inxFld, BriraRen.BriraRen.FieldInfo()))
                j += 1
            End While

            clsDbCreate.gBriraRen.TableDelete(dstTableName)

            If clsDbCreate.gBriraRen.TableCreate(dstTableName, fieldInfo) = False Then
                Return False
            End If

            'データベースのテーブル名を取得する
            j = 1
            For Each inxFld In lstInx
                If clsDbCreate.gBriraRen.TableAddIndex(dstTableName, CStr(j), inxFld) = False Then
                    Return False
                End If
                j += 1
            Next

            Dim sFiles() As String = IO.Directory.GetFiles(clsDbCreate.gBriraRen.BriraRenPath, srcTableName + "*.*")

            For Each sFile As String In sFiles
                strNewName = sFile
                strNewName = strNewName.Replace(srcTableName, dstTableName)
                IO.File.Delete(strNewName)
                IO.File.Copy(sFile, strNewName, True)
            Next

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' データ更新回避の為創成日付チェックを行う
    ''' </summary>
    ''' <param name="pBriraRen">データベースクラス</param>
    ''' <param name="PstrBuff">創成日付をチェックするデータ</param>
    ''' <returns>創成日付が新しいとき(true:書込み実行)</returns>
    ''' <remarks></remarks>
    Public Shared Function mfnMakeDateCheck(ByVal pBriraRen As BriraRenDiv.BriraRenDiv, ByVal PstrBuff As String) As Boolean
        ' Decides whether an incoming record may overwrite the stored one by comparing the
        ' creation-date fields of the two records.
        Dim strOldBuff As String = ""
        Dim strNewMakeDate As String = ""
        Dim strOldMakeDate As String = ""

        Try
            'PstrBuff.Substring(lngOffset, 8)で正しいと思われるが、バグの為
            strNewMakeDate = PstrBuff.Substring(3, 8)
            '新しいデータの創成日付を取得する
            'JVのデータテーブルに既に存在しているデータを取得する
            If pBriraRen.DataReadOriginal(strOldBuff) Then
                'PstrBuff.Substring(lngOffset, 8)で正しいと思われるが、バグの為
                strOldMakeDate = strOldBuff.Substring(3, 8)
                'データが存在する時
                '既存しているデータの創成日付を取得する

                '創成日付がサーバー上のものが新しい時はデータの書込み(更新)を行わない
                If strOldMakeDate.Trim <> "" AndAlso strNewMakeDate.Trim <> "" AndAlso strOldMakeDate > strNewMakeDate Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return True
    End Function

    ''' <summary>
    ''' テーブルにデータの書き込みを行う、オプションで創生日付によりデータ書込み(更新)を行わない処理を追加
    ''' </summary>
    ''' <param name="pBriraRen">データベースクラス</param>
    ''' <param name="pstrTableName">書き込みをするテーブル名</param>
    ''' <param name="pstrBuff">書込みデータ</param>
    ''' <param name="pstrDivColumnNm">分割フィールド名</param>
    ''' <param name="pblnUpdateFlag">更新フラグ(True:書込み出来ない場合創成日付により更新する)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function gfnDataWrite(ByRef pBriraRen As BriraRenDiv.BriraRenDiv, ByVal pstrTableName As String, ByVal pstrBuff As String, ByVal pstrDivColumnNm As String, ByVal pblnUpdateFlag As Boolean) As Boolean

        Try
            ' The record is first inserted with update off. Only a duplicate-key error goes on to
            ' the update path. An identical stored record counts as written; any other error
            ' returns False.
            If pBriraRen.DataWrite(pstrTableName, pstrBuff, False, pstrDivColumnNm) = False Then
                ' ERR_WRITE_DATA_SAME is treated as already written, so identical input does not
                ' reach the date check.
                If pBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_SAME Then Return True
                If pBriraRen.ErrCode <> BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_FOUND Then Return False
                '新規追加重複エラーのとき
                If pblnUpdateFlag = False Then
                    Return True
                End If

                ' When the stored record is newer, nothing is written but True is still returned,
                ' so callers cannot tell a skipped update from a written one.
                If mfnMakeDateCheck(pBriraRen, pstrBuff) = True Then
                    '創成日付が既存データに比べて新しいとき
                    If pBriraRen.DataWrite(pstrTableName, pstrBuff, True, pstrDivColumnNm) = False Then
                        'データの更新に失敗した時
                        Return False
                    End If
                End If
            End If
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads every source record through gRdBriraRen and writes it to the destination through
    ''' gBriraRen, optionally converting each one first. An empty destination with no conversion and
    ''' no divided column is instead moved in one step. The return is False on a count, write, index
    ''' or delete failure, and True on completion, cancellation or an absent source.
    ''' </summary>
    Public Shared Function GfnJvTableTransfer_4X0(ByVal srcTableName As String, ByRef srcFld() As BriraRen.BriraRen.SelectInfo, ByVal dstTableName As String, ByRef dstFld() As BriraRen.BriraRen.SelectInfo, ByRef stcDbDataInfo As Object, ByVal dataSize As Integer, Optional ByVal convertFlag As Boolean = False, Optional ByVal divColumnNm As String = "", Optional ByVal updateFlag As Boolean = True) As Boolean
        ' DataSelect fills this fixed-length buffer of dataSize spaces, so dataSize must cover the
        ' source record length.
        Dim strReadBuff As String = Space(dataSize)
        Dim strWriteBuff As String = ""
        Dim datacnt As Long
        Dim readcnt As Long
        Dim importcnt As Long
        ' The current settings are saved here so that the Finally block restores them after any
        ' return or exception.
        Dim exindexremake As Boolean = clsDbCreate.gBriraRen.ExIndexRemake
        Dim dataupdatenotice As Boolean = clsDbCreate.gBriraRen.DataUpdateNotice
        Dim flag As BriraRen.BriraRen.READMODE
        Try
            ' An absent source table means there is nothing to import, which counts as success.
            If Not gfnTableExists(srcTableName) Then
                'データがセットされていないので終了
                Return True
            End If
            '第二キーの最大レコード数を取得する
            If Not clsDbCreate.gBriraRen.DataSelectCount(dstTableName, 0, dstFld, BriraRen.BriraRen.COMPPARE.COMP_EQU, datacnt) Then
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then
                    '見つからなかったもの以外はエラー
                Else
                    'エラー
                    Return False
                End If
            End If

            '不要データを除いたデータ数を取得する
            If Not clsDbCreate.gRdBriraRen.DataSelectCount(srcTableName, 0, srcFld, BriraRen.BriraRen.COMPPARE.COMP_EQU, readcnt) Then
                If clsDbCreate.gRdBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND Then
                    '見つからなかったもの以外はエラー
                Else
                    'エラー
                    Return False
                End If
            End If

            '進捗状況表示初期化
            '既存レコード数を書き込む
            importcnt = 0
            frmDllCommon.JvLinkDll.GsbSetImportCountText(importcnt, readcnt)

            '進捗状況表示初期化
            frmDllCommon.JvLinkDll.GsbSetImportProgressInit(readcnt)

            ' The fast path applies only when no conversion is needed, no divided column is set
            ' and the destination is empty. In that case gfnTableMove replaces record copying, and
            ' progress jumps straight to readcnt of readcnt.
            If convertFlag = False And divColumnNm = "" And datacnt <= 0 Then
                If gfnTableMove(srcTableName, dstTableName) = False Then
                    Return False
                End If
                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbSetImportCountText(readcnt, readcnt)

                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbImportProgress(readcnt, readcnt)
                Return True
            End If

            clsDbCreate.gBriraRen.ExIndexRemake = False                    '第二キー以降のインデックス作成指示(抑止)
            clsDbCreate.gBriraRen.DataUpdateNotice = False                 '第二キー以降のインデックス作成指示(抑止)

            ' A READMODE of 0 starts the read at the first record; after one record is written,
            ' flag switches to READ_NEXT.
            flag = 0
            Do
                'キャンセル要求がないか？
                If frmDllCommon.BackgroundWorker.CancellationPending = True Then
                    Exit Do
                End If
                'データの読込みを行う
                If clsDbCreate.gRdBriraRen.DataSelect(srcTableName, 0, srcFld, strReadBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, flag) = False Then
                    ' A False from DataSelect ends the loop whether the data ran out or the read
                    ' failed; neither case returns False here.
                    Exit Do
                End If
                If convertFlag = False Then
                    strWriteBuff = strReadBuff
                Else
                    'データの変換を行う
                    stcDbDataInfo.SetData(strReadBuff)
                    strWriteBuff = stcDbDataInfo.GetConvData
                End If
                ' The first failed write returns False at once, leaving the source table in place;
                ' the Finally block still restores the saved settings.
                If Not gfnDataWrite(clsDbCreate.gBriraRen, dstTableName, strWriteBuff, divColumnNm, updateFlag) Then
                    Return False
                End If

                flag = BriraRen.BriraRen.READMODE.READ_NEXT
                importcnt += 1

                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbSetImportCountText(importcnt, readcnt)

                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbImportProgress(importcnt, readcnt)
            Loop

            ' Progress is forced to the full count only when the run was not cancelled.
            If frmDllCommon.BackgroundWorker.CancellationPending = False Then
                '正常に終了した時
                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbSetImportCountText(readcnt, readcnt)

                '進捗状況表示
                frmDllCommon.JvLinkDll.GsbImportProgress(readcnt, readcnt)
            End If

            ' The index rebuild on the destination runs even after a cancel, since ExIndexRemake
            ' was switched off during the writes.
            If clsDbCreate.gBriraRen.RemakeExIndex(dstTableName, 0, False) = False Then
                Return False
            End If
            ' Only a completed run deletes the source table, so a cancelled transfer leaves the
            ' source records in place.
            If frmDllCommon.BackgroundWorker.CancellationPending = False Then
                'キャンセル以外でテーブルを開る
                If Not clsDbCreate.gBriraRen.TableDelete(srcTableName) Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Throw ex
        Finally
            ' Restores the ExIndexRemake and DataUpdateNotice values read at entry, whether the
            ' method returned normally, returned early or threw.
            clsDbCreate.gBriraRen.ExIndexRemake = exindexremake
            clsDbCreate.gBriraRen.DataUpdateNotice = dataupdatenotice

        End Try

    End Function

End Class
