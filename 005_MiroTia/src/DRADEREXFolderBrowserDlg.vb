''' <summary>
''' Shows the shell folder-browse dialog through SHBrowseForFolder, with a callback that preselects
''' the current SelectedPath. ShowDialog fills BROWSEINFO with the owner window, the Description
''' text and the flags, and then blocks while the dialog is open. If the user confirms, the returned
''' item ID list is turned into a path, freed, and stored in the same field SelectedPath reads, and
''' the result is OK; otherwise the result is Cancel and the path is unchanged. BrowseHookProc sends
''' the stored path with a trailing backslash when the dialog initializes, and once more on the
''' first selection change, which m_InitFlag controls. Set SelectedPath and Description before
''' calling ShowDialog.
''' </summary>
Public Class DRADEREXFolderBrowserDlg

    ''' <summary>
    ''' Notifications the shell passes to BrowseHookProc in uMsg.
    ''' </summary>
    Const BFFM_INITIALIZED As Integer = 1
    Const BFFM_SELCHANGED As Integer = 2
    Const BFFM_VALIDATEFAILED As Integer = 3

    Const WM_USER As Integer = &H400
    ''' <summary>
    ''' Messages sent back to the dialog window; BFFM_SETSELECTION with a nonzero wParam takes a
    ''' path string in lParam.
    ''' </summary>
    Const BFFM_SETSTATUSTEXTA As Integer = (WM_USER + 100)
    Const BFFM_ENABLEOK As Integer = (WM_USER + 101)
    Const BFFM_SETSELECTION As Integer = (WM_USER + 102)

    Const TV_FIRST As Integer = &H1100
    Const TVM_SELECTITEM As Integer = (TV_FIRST + 11)
    Const TVM_GETNEXTITEM As Integer = (TV_FIRST + 10)
    Const TVM_GETITEM As Integer = (TV_FIRST + 12)
    Const TVM_ENSUREVISIBLE As Integer = (TV_FIRST + 20)

    Const TVGN_ROOT As Integer = &H0
    Const TVGN_NEXT As Integer = &H1
    Const TVGN_CHILD As Integer = &H4
    Const TVGN_FIRSTVISIBLE As Integer = &H5
    Const TVGN_NEXTVISIBLE As Integer = &H6
    Const TVGN_CARET As Integer = &H9

    Const MAX_PATH As Integer = 260


    Const CSIDL_PROGRAMS As Integer = &H2
    Const BIF_RETURNONLYFSDIRS As Integer = 1
    Const BIF_EDITBOX As Integer = &H10
    Const BIF_NEWDIALOGSTYLE As Integer = 64


    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Auto)> _
    Private Structure BROWSEINFO        ' フォルダ選択ダイアログの外観を制御
        Public hWndOwner As IntPtr         '親ウィンドウのハンドル
        Public pidlRoot As Integer       'ツリービューを覆うルートのフォルダ
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> Public pszDisplayName As String  '選択されたフォルダを格納するバッファー
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> Public lpszTitle As String        'ダイアログボックスのタイトル
        Public ulFlags As Integer        'ダイアログボックスの設定
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.FunctionPtr)> Public lpfn As BrowseCallbackProc   'コールバック関数のポインタ
        Public lParam As String         'コールバック関数に渡す値
        Public iImage As Integer         '選択されたフォルダに関連付けられたイメージ
    End Structure

    ''' <summary>
    ''' Signature of the shell callback; an instance of it is stored in BROWSEINFO.lpfn.
    ''' </summary>
    Private Delegate Function BrowseCallbackProc(ByVal hwnd As IntPtr, ByVal uMsg As Integer, ByVal lParam As IntPtr, ByVal lpData As IntPtr) As Integer

    'SHBrowseForFolderの呼び出し・戻り値
    Private Declare Auto Function SHBrowseForFolder Lib "shell32.dll" (ByRef bi As BROWSEINFO) As IntPtr

    Private Declare Auto Function SHGetPathFromIDList Lib "shell32.dll" (ByVal pidl As IntPtr, ByVal pszPath As String) As Integer

    'メッセージ送信
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' This string overload is the one used; because it calls SendMessageA, the path is marshaled
    ''' as ANSI.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer

    ''' <summary>
    ''' Kept as a field so the callback delegate in lpfn stays referenced while the modal dialog
    ''' runs.
    ''' </summary>
    Private m_BInfo As BROWSEINFO
    Private m_Owner As IntPtr
    Private m_InitDirectory As String
    Private m_Description As String
    Private m_TitleBarText As String
    Private m_ShowEditBox As Boolean
    Private m_InitFlag As Boolean


    Public Sub New(ByVal pOwner As IntPtr)
        m_Owner = pOwner
        m_InitFlag = False
    End Sub

    Public Function ShowDialog() As DialogResult

        Dim hPath As IntPtr
        Dim sPath As String = ""
        ShowDialog = DialogResult.Cancel

        m_BInfo.hWndOwner = m_Owner             '親ウィンドウのハンドル
        m_BInfo.pidlRoot = CInt(IntPtr.Zero)          'ルートフォルダを指定(デスクトップ)
        m_BInfo.lpszTitle = m_Description       'ダイアログのタイトル
        ' The flags add up to 65 (1 + 64): file-system folders only, in the new dialog style.
        m_BInfo.ulFlags = BIF_RETURNONLYFSDIRS + BIF_NEWDIALOGSTYLE 'ダイアログの設定
        m_BInfo.lpfn = AddressOf BrowseHookProc    'コールバック関数を指定

        ' A zero return means the user cancelled, which leaves SelectedPath unchanged.
        hPath = SHBrowseForFolder(m_BInfo)
        If Not hPath = IntPtr.Zero Then

            ' Buffer of MAX_PATH null characters; the trailing nulls are removed below, so
            ' "C:\Data" followed by 253 nulls becomes "C:\Data".
            sPath = New String(ChrW(0), MAX_PATH)
            SHGetPathFromIDList(hPath, sPath)
            ' The item ID list is freed once its path has been read.
            Runtime.InteropServices.Marshal.FreeCoTaskMem(hPath)
            m_InitDirectory = sPath.Replace(vbNullChar, "")
            ShowDialog = DialogResult.OK

        End If

    End Function
    Private Function BrowseHookProc(ByVal hwnd As IntPtr, ByVal uMsg As Integer, ByVal lParam As IntPtr, ByVal lpData As IntPtr) As Integer
        Dim lRtn As Integer

        Select Case uMsg
            Case BFFM_INITIALIZED
                'ダイアログが初期化された時
                lRtn = SendMessage(hwnd, BFFM_SETSELECTION, -1, m_InitDirectory & "\")
                m_InitFlag = True
                Return -1      '初期化処理を施したことを示す != 0必要
            Case BFFM_SELCHANGED
                '選択フォルダが変更された時
                If m_InitFlag Then
                    m_InitFlag = False
                    lRtn = SendMessage(hwnd, BFFM_SETSELECTION, -1, (m_InitDirectory & "\"))
                End If


                Return -1      'コールバック関数が何らかの処理を行ったことを示す != 0 必要
            Case Else
                Return 0                    'その他の場合 == 0必要
        End Select


    End Function


    '選択されているパスを設定／取得するプロパティ

    Public Property SelectedPath() As String
        Get
            Return m_InitDirectory
        End Get
        Set(ByVal Value As String)
            ' Removes one trailing backslash; for example, "C:\" becomes "C:", and the callback
            ' sends it again as "C:\".
            If Right(Value, 1) = "\" Then
                Value = Left(Value, Value.Length - 1)
            End If
            m_InitDirectory = Value
        End Set
    End Property


    'ダイアログの表示タイトルを設定する

    Public Property Description() As String


        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
End Class
