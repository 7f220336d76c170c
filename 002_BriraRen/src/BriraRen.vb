' Manages the header of a folder-based database held in TBLNM.adtl, a file of 160-byte records
' whose first record names the database and holds its version and lock flags, with one record per
' table index after it. The BriraRenPath setter normalises the folder and calls MsbInit to clear
' cached read and write state. Table lookups then go through MfnCheckTableIndex, which runs
' MfnCheckDbSystem and MfnCheckDbVersion before resolving the file names of one table index.
' Locking works by rewriting single flag characters after position 150 of a record, and the
' ...Finally wrappers release a flag while keeping the caller's error. Every helper reports
' failure through the shared MstrErrCode and MstrExErr rather than by throwing.
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Partial Public Class BriraRen
  Implements IDisposable

  ''' <summary>
  ''' MfnCheckDbVersion reads the two-digit parts of this value at positions 2, 5 and 8, so the
  ''' leading V, the dots and the zero padding must stay in place.
  ''' </summary>
  Private Const DBVERSION As String = "V05.02.00" '現DBバージョン

  Private Const DBVERSION_050200 As String = "V05.02.00" 'DBバージョン
  Private Const DBVERSION_050101 As String = "V05.01.01" 'DBバージョン
  Private Const DBVERSION_050100 As String = "V05.01.00" 'DBバージョン
  Private Const DBVERSION_050000 As String = "V05.00.00" 'DBバージョン
  ''' <summary>
  ''' Oldest major version that is still accepted: a database whose major part is below "04" is
  ''' rejected, while one from "04" up to below the current major only needs conversion.
  ''' </summary>
  Private Const DBVERSION_040200 As String = "V04.02.00" 'DBバージョン

  ''' <summary>
  ''' Compared with the trimmed first 50 characters of the TBLNM header record, so any other name
  ''' fails as ERR_DB_TYPE.
  ''' </summary>
  Private Const DBNAME As String = "BriraRen"  'DB name

  ''' <summary>
  ''' Flag offset 1 in the header record, so the database lock is the character at position 151.
  ''' </summary>
  Private Const DB_INFO_LOCK As Integer = 1

  '--- DB Table info ---
  Private Const TABLE_INFO_WRITE As Integer = 1     ' Table on writting
  ''' <summary>
  ''' These are 1-based offsets into the ten-character flag area after position 150 of a record, so
  ''' offset n is position 150+n: TABLE_INFO_READ is 152 and TABLE_INFO_IDX_SORT is 160, the last
  ''' character of the record.
  ''' </summary>
  Private Const TABLE_INFO_READ As Integer = 2      ' Table on reading
  Private Const TABLE_INFO_UPDATE As Integer = 8    ' Table miss update count
  Private Const TABLE_INFO_GARBAGE As Integer = 9   ' Table garbage count
  Private Const TABLE_INFO_IDX_SORT As Integer = 10 ' Index sort flag

  ''' <summary>
  ''' Widths of the three parts of the flag area: two lock characters (151-152), seven data
  ''' characters (153-159) and one index flag (160), the same slices MfnCheckTableIndex joins into a
  ''' table flag.
  ''' </summary>
  Private Const TABLE_INFO_LOCK_SIZE As Integer = 2
  Private Const TABLE_INFO_DATA_SIZE As Integer = 7
  Private Const TABLE_INFO_IDX_SIZE As Integer = 1

  Private Const TABLE_INFO_CLEAR As String = "          "
  Private Const TABLE_INFO_DEFAULT As String = "0000000000"
  ''' <summary>
  ''' Same ten-character width as the flag area, with only the tenth character, the index sort flag,
  ''' set.
  ''' </summary>
  Private Const TABLE_INFO_SORT As String = "0000000001"

  ''' <summary>
  ''' Every reader here takes this file in 160-byte records; record 0 is the database header and
  ''' each later record describes one index of one table.
  ''' </summary>
  Private Const TBLNM As String = "TBLNM.adtl"          ' Table information file
  Private Const TBLNM_TMP As String = "TBLNM.adtlt"    ' Table information temp file
  Private Const TBLITEM_EXT As String = ".adti"        ' Table item file extension
  Private Const TBLDATA_EXT As String = ".adtd"        ' Data file extension
  Private Const TBLDATA_TMP As String = "TBLDATA.adtdt"' Data temp file

  Private Const IDXITEM_EXT As String = ".adii"        ' Index information file extension
  Private Const IDXDATA_EXT As String = ".adid"        ' Index data file extension
  Private Const IDXDATA_TMP As String = "IDXDATA.adidt"' Index data temp file


  '--- Table table ---
  '   Table name, Data file name, Index file name, Table flag, -reserve- 
  Private Const SIZE_TABLENAME As Integer = 50
  ''' <summary>
  ''' Table name, data name, index name and table flag together take 50+50+50+10 = 160, which is the
  ''' record length read by every loop in this file.
  ''' </summary>
  Private Const SIZE_DATANAME As Integer = 50
  Private Const SIZE_INDEXNAME As Integer = 50
  Private Const SIZE_TABLEFLAG As Integer = 10
  '   Field name, Field byte, Primary key, Data offset, Data size, Extension index
  Private Const SIZE_FIELDNAME As Integer = 50
  Private Const SIZE_FIELDBYTE As Integer = 10
  Private Const SIZE_PRIMARYKEY As Integer = 1

  Private Const SIZE_DATAOFFSET As Integer = 10
  Private Const SIZE_DATASIZE As Integer = 10
  Private Const DATAVALUE_DEFAULT As String = "0000000000"

  Private Const SIZE_DATAVALUE As Integer = 10


  '//------------------------------------------------------------------------------
  '// メンバ変数
  '//------------------------------------------------------------------------------

  '--- Operate parameter ---
  Private MlngIdxDataSize As Long
  '--- Info of reading table ---
  Private MstrReadTableName As String
  ''' <summary>
  ''' Read info is kept when MsbInit is called as DataSelect, DataDelete or DataSelectCount, and
  ''' cleared for any other name.
  ''' </summary>
  Private MstrReadDatFileName As String
  Private MstrReadIdxFileName As String
  Private MlngReadIndexCnt As Long

  '--- Info of writting table ---
  Private MarlWriteExIdxData() As List(Of String)
  ''' <summary>
  ''' Write info is kept when MsbInit is called as DataWrite, DataReadOriginal, DataSelect,
  ''' DataSelectCount or either -Clear variant, and cleared for any other name.
  ''' </summary>
  Private MstrWriteTableName As String
  Private MstrWriteDatFileName As String
  Private MstrWriteIdxFileName As String
  Private MlngWriteDataSize As Long
  Private MstrWriteExIdxFileName() As String
  '--- Info of to resume data by rewriting ---
  Private MbytTDBuffRead() As Byte
  '--- Base environment info ---

  Private MstrExErr As Exception
  ''' <summary>
  ''' Folder that holds TBLNM and the table and index files; every path built in this file is this
  ''' value followed by a file name.
  ''' </summary>
  Public Property BriraRenPath() As String
    Get
      Return MstrBriraRenPath
    End Get
    Set(ByVal Value As String)
      MstrBriraRenPath = Value
      ' An empty path is left empty. Any other path gets a trailing backslash, so "db" becomes
      ' "db\" and the later string joins form valid paths.
      If LenB(MstrBriraRenPath) > 0 Then
        If MidB(MstrBriraRenPath, LenB(MstrBriraRenPath), 1) <> "\" Then MstrBriraRenPath = MstrBriraRenPath & "\"
      End If
      ' Passing an empty name clears both the read info and the write info, so state cached for
      ' the old folder is never used with the new one.
      MsbInit("")
    End Set
  End Property
  Public Property ExIndexRemake() As Boolean
    Get
      Return MblnExIndexRemake
    End Get
    Set(ByVal Value As Boolean)
      MblnExIndexRemake = Value
    End Set
  End Property
  ''' <summary>
  ''' When True, the lock helpers keep re-reading the same record until its lock characters read
  ''' zero, with no pause between reads, instead of failing with a lock error.
  ''' </summary>
  Public Property LockWait() As Boolean
    Get
      Return MblnLockWait
    End Get
    Set(ByVal Value As Boolean)
      MblnLockWait = Value
    End Set
  End Property
  Public Property DataUpdateNotice() As Boolean
    Get
      Return MblnDataUpdateNotice
    End Get
    Set(ByVal Value As Boolean)
      MblnDataUpdateNotice = Value
    End Set
  End Property
  ''' <summary>
  ''' When True, MfnLockDbInfoFlag and MfnLockTableInfoFlag return True at once without opening
  ''' TBLNM; MfnSetTableInfoFlag does not check this flag and always writes.
  ''' </summary>
  Public Property ExclusionDisable() As Boolean
    Get
      Return MblnExclusionDisable
    End Get
    Set(ByVal Value As Boolean)
      MblnExclusionDisable = Value
    End Set
  End Property
  Public ReadOnly Property ErrCode() As ERR_STATUS '2017/06/01 ASS-1750 API高速化 ※エラー項目修正
    Get
      Return MstrErrCode
    End Get
  End Property
  Public ReadOnly Property ErrMessage() As String '2017/06/01 ASS-1750 API高速化 ※エラー項目修正
    Get
      ' Maps the last stored code to a Japanese message; only ERR_SYSTEM adds detail, taken from
      ' the stored exception.
      Select Case MstrErrCode
        Case ERR_STATUS.NO_ERR
          ErrMessage = ""
        Case ERR_STATUS.ERR_SYSTEM
          ' Every place in this file that sets ERR_SYSTEM also stores the exception in MstrExErr,
          ' which this message reads.
          ErrMessage = "AmsDBシステムで異常が発生しました。(" & MstrExErr.Message & ")"
        Case ERR_STATUS.ERR_PARA_COMPPARE
          ErrMessage = "比較タイプが異常です。"
        Case ERR_STATUS.ERR_PARA_READMODE
          ErrMessage = "読み出しモードが異常です。"
        Case ERR_STATUS.ERR_DIR_PATH
          ErrMessage = "AmsDBフォルダが未設定か、フォルダがありません。"
        Case ERR_STATUS.ERR_DB_NOT_EXIST
          ErrMessage = "AmsDBがありません。"
        Case ERR_STATUS.ERR_DB_EXIST
          ErrMessage = "すでにAmsDBは作成されています。"
        Case ERR_STATUS.ERR_DB_TYPE
          ErrMessage = "AmsDBのではありません。"
        Case ERR_STATUS.ERR_DB_VERSION
          ErrMessage = "このAmsDBは扱えないバージョンです。"
        Case ERR_STATUS.ERR_DB_CONVERT
          ErrMessage = "このAmsDBはデータ変換が必要です。"
        Case ERR_STATUS.ERR_TABLENAME
          ErrMessage = "テーブル名が異常です。"
        Case ERR_STATUS.ERR_TABLE_EXIST
          ErrMessage = "すでにこのテーブルは作成されています。"
        Case ERR_STATUS.ERR_TABLE_NOT_EXIST
          ErrMessage = "テーブルがありません。"
        Case ERR_STATUS.ERR_INDEX_EXIST
          ErrMessage = "すでにこのインデックスは作成されています。"
        Case ERR_STATUS.ERR_INDEX_NOT_EXIST
          ErrMessage = "このインデックスはありません。"
        Case ERR_STATUS.ERR_INDEX_NOT_DELETE
          ErrMessage = "このインデックスは削除できません。"
        Case ERR_STATUS.ERR_DATA_NOT_FOUND
          ErrMessage = "データが見つかりません。"
        Case ERR_STATUS.ERR_FIELDINFO
          ErrMessage = "フィールド情報が異常です。"
        Case ERR_STATUS.ERR_FIELD_NOT_PRIMARY
          ErrMessage = "データフィールド情報に主キーがありません。"
        Case ERR_STATUS.ERR_WRITE_SIZE
          ErrMessage = "書き込みデータサイズが異常です。"
        Case ERR_STATUS.ERR_WRITE_DATA_FOUND
          ErrMessage = "すでに同じ主キーのデータが存在します。"
        Case ERR_STATUS.ERR_WRITE_DATA_SAME
          ErrMessage = "すでに同じ内容のデータが存在します。"
        Case ERR_STATUS.ERR_LOCK_DB
          ErrMessage = "データベースがロック中です。"
        Case ERR_STATUS.ERR_LOCK_TABLE
          ErrMessage = "テーブルがロック中です。"
        Case ERR_STATUS.ERR_DATA_UPDATE
          ErrMessage = "データが更新されました。再度読み直してください。"
        Case Else
          ErrMessage = "想定外のエラーが発生しました。"
      End Select
    End Get
  End Property
  Public ReadOnly Property GetVersion() As String '2017/10/04 ASS-2217
    Get
      Return DBVERSION
    End Get
  End Property
#Region "AmsDBの初期化"
  ''' <summary>
  ''' VstrFuncName decides which cached state survives, so a sequence of calls can keep its cursor
  ''' or its write layout. MsbInit("DataWrite") clears only the read info, MsbInit("DataDelete")
  ''' clears only the write info, and MsbInit("DataSelect") keeps both.
  ''' </summary>
  Private Sub MsbInit(ByVal VstrFuncName As String)
    Try
      'Create read info initialize
      If VstrFuncName <> "DataSelect" And VstrFuncName <> "DataDelete" And VstrFuncName <> "DataSelectCount" Then
        MstrReadTableName = ""
        MlngReadIndexCnt = 0

        ' -1 marks that no data position or index is held yet.
        MshtDataPosIdxNo = -1
        MlngDataPos = -1
        MlngDataPosMin = -1
        MlngDataPosMax = -1
      End If
      'Create write info initialize
      If VstrFuncName <> "DataWrite" And VstrFuncName <> "DataReadOriginal" And VstrFuncName <> "DataSelect" And VstrFuncName <> "DataSelect-Clear" And VstrFuncName <> "DataSelectCount" And VstrFuncName <> "DataSelectCount-Clear" Then
        MstrWriteTableName = ""
        MstrWriteDatFileName = ""
        MstrWriteIdxFileName = ""
        MhtWriteFiledOffset.Clear()
        MhtWriteFiledSize.Clear()
        MhtWriteFiledPrimaryKey.Clear()
        MlngWriteDataSize = 0
        MsdcWriteIndexDataPosSiz.Clear()
        MlngExIdxCnt = -1
        MstrWriteExIdxFileName = Nothing
        MarlWriteExIdxData = Nothing
        '--- Info of to resume data by rewriting ---
        MlngTDDataPos = -1
        MlngTDDataSiz = -1
        MbytTDBuffRead = Nothing
        MstrRdTblData = ""
      End If

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    End Try
  End Sub

  '******************************************************************************
  '* Name       : BriraRen version check
  '* Arguments  : String - VstrDbInfo
  '* Returns    : Boolean - 接続できるDBの場合Ture
  '* Notes      : 
  '******************************************************************************
  Private Function MfnCheckDbVersion(ByVal VstrDbInfo As String) As Boolean '2017/06/01 ASS-1750 API高速化 ※エラー処理修正
    ' Returns True only for this database name at a version that needs no conversion. On failure
    ' it sets ERR_DB_TYPE, ERR_DB_VERSION or ERR_DB_CONVERT, and on success it leaves MstrErrCode
    ' untouched.
    Dim WstrDbName As String
    Dim WstrDbMaVer As String
    Dim WstrDbMiVer As String
    Dim WstrDbReVer As String
    MfnCheckDbVersion = False

    Try
      WstrDbName = Trim(MidB(VstrDbInfo, 1, 50))

      If WstrDbName <> DBNAME Then
        MstrErrCode = ERR_STATUS.ERR_DB_TYPE
        Exit Function
      End If

      ' The header stores the version like DBVERSION from position 51, so "V05.01.01" gives major
      ' "05", minor "01" and revision "01".
      WstrDbMaVer = MidB(VstrDbInfo, 52, 2)
      WstrDbMiVer = MidB(VstrDbInfo, 55, 2)
      WstrDbReVer = MidB(VstrDbInfo, 58, 2)

      ' The parts are compared as zero-padded two-digit strings, which sort in the same order as
      ' their numbers.
      If WstrDbMaVer < MidB(DBVERSION_040200, 2, 2) Then
        MstrErrCode = ERR_STATUS.ERR_DB_VERSION
        Exit Function
      End If

      If WstrDbMaVer > MidB(DBVERSION, 2, 2) Then
        MstrErrCode = ERR_STATUS.ERR_DB_VERSION
        Exit Function
      End If

      ' Only versions newer than the current one fail here. For example, "V05.02.01" fails on its
      ' revision and "V05.03.00" fails on its minor part.
      If WstrDbMaVer = MidB(DBVERSION, 2, 2) Then
        If WstrDbMiVer > MidB(DBVERSION, 5, 2) Then
          MstrErrCode = ERR_STATUS.ERR_DB_VERSION
          Exit Function
        End If

        If WstrDbMiVer = MidB(DBVERSION, 5, 2) Then
          If WstrDbReVer > MidB(DBVERSION, 8, 2) Then
            MstrErrCode = ERR_STATUS.ERR_DB_VERSION
            Exit Function
          End If
        End If
      End If

      ' Anything left that is older must be converted first. "V04.02.00" fails on its major part
      ' and "V05.01.01" fails on its minor part; only "V05.02.00" passes.
      If WstrDbMaVer < MidB(DBVERSION, 2, 2) Then
        MstrErrCode = ERR_STATUS.ERR_DB_CONVERT
        Exit Function
      End If
      If WstrDbMiVer < MidB(DBVERSION, 5, 2) Then
        MstrErrCode = ERR_STATUS.ERR_DB_CONVERT
        Exit Function
      End If
      MfnCheckDbVersion = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    End Try
  End Function

  ''' <summary>
  ''' Checks, in order, that the folder is set and exists, that TBLNM exists and that its header
  ''' passes the version check; each failure leaves its own error code.
  ''' </summary>
  Private Function MfnCheckDbSystem() As Boolean
    Dim WstrBuff As String
    Dim WbytReadBuff() As Byte
    Dim WfsReadStream As FileStream = Nothing

    MfnCheckDbSystem = False

    Try
      If MstrBriraRenPath = "" Then
        MstrErrCode = ERR_STATUS.ERR_DIR_PATH
        Exit Function
      End If

      If System.IO.Directory.Exists(MstrBriraRenPath) = False Then
        MstrErrCode = ERR_STATUS.ERR_DIR_PATH
        Exit Function
      End If

      If System.IO.File.Exists(MstrBriraRenPath & TBLNM) = False Then
        MstrErrCode = ERR_STATUS.ERR_DB_NOT_EXIST
        Exit Function
      End If

      WstrBuff = ""
      ' 150 bytes cover the name and version part of the header but not its flag area.
      ReDim WbytReadBuff(149)
      WfsReadStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
      ' A new stream starts at position 0, so this seek leaves the read at the start of the file.
      WfsReadStream.Seek(0, SeekOrigin.Current)
      WfsReadStream.Read(WbytReadBuff, 0, WbytReadBuff.Length)
      ' Trailing NUL characters are removed so the version check sees only the stored text.
      WstrBuff = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})
      WfsReadStream.Close()

      If MfnCheckDbVersion(WstrBuff) = False Then Exit Function

      MfnCheckDbSystem = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    Finally
      If IsNothing(WfsReadStream) = False Then
        WfsReadStream.Close()
        WfsReadStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Finds the VshtIndexNumber-th TBLNM record of a table (counting from 0) and returns its data
  ''' and index file names after checking that all four related files exist. With VblnConvertFlg
  ''' set, a database that fails only with ERR_DB_CONVERT is still accepted.
  ''' </summary>
  Private Function MfnCheckTableIndex(ByVal VstrTableName As String, ByVal VshtIndexNumber As UShort, ByRef RstrDataFileName As String, ByRef RstrIndexFileName As String, ByRef RstrTableFlag As String, Optional ByVal VblnConvertFlg As Boolean = False) As Boolean
    Dim WfsReadStream As FileStream = Nothing

    MfnCheckTableIndex = False

    Try
      If MfnCheckDbSystem() = False Then
        If VblnConvertFlg <> False Then
          If MstrErrCode <> ERR_STATUS.ERR_DB_CONVERT Then
            Exit Function
          End If
        Else
          Exit Function
        End If
      End If

      ' Names that are blank or longer than 50 characters after trimming cannot match the fixed
      ' 50-character name field.
      If Trim(VstrTableName) = "" OrElse Len(Trim(VstrTableName)) > 50 Then
        MstrErrCode = ERR_STATUS.ERR_TABLENAME
        Exit Function
      End If

      ' Padding with spaces to exactly 50 characters lets the name be compared directly with the
      ' stored name field.
      Dim WstrTblNm As String = MidB(Trim(VstrTableName) & Space(SIZE_TABLENAME), 1, SIZE_TABLENAME)
      Dim WstrDatFN As String = ""
      Dim WstrIdxFN As String = ""
      Dim WstrTableFlag As String = ""
      Dim WstrIndexFlag As String = ""
      Dim WstrTblAryCnt As String = ""
      Dim WstrTblGrbCnt As String = ""
      Dim WblnChFlg As Boolean = False
      Dim WintTblCnt As Integer = 0
      Dim WbytReadBuff(159) As Byte
      Dim WstrDbInf As String

      WfsReadStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
      WfsReadStream.Seek(0, SeekOrigin.Current)

      ' The loop stops at the first short read, so a trailing partial record is never parsed.
      Do While WfsReadStream.Read(WbytReadBuff, 0, WbytReadBuff.Length) = WbytReadBuff.Length  'Table reading

        WstrDbInf = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})

        ' Outside convert mode the first record is version-checked and then skipped. In convert
        ' mode no record is skipped, so the header is compared by name like any table record.
        If WblnChFlg = False Then
          If VblnConvertFlg = False Then
            If MfnCheckDbVersion(WstrDbInf) = False Then
              WfsReadStream.Close()
              Exit Function
            Else
              WblnChFlg = True
              Continue Do
            End If
          End If
        End If

        If MidB(WstrDbInf, 1, 50) = WstrTblNm Then
          ' The lock and data characters always come from the table's first record, index 0,
          ' whichever index is asked for.
          If WintTblCnt = 0 Then
            WstrTblAryCnt = MidB(WstrDbInf, 151, 2)
            WstrTblGrbCnt = MidB(WstrDbInf, 153, 7)
          End If

          If WintTblCnt = VshtIndexNumber Then
            WstrDatFN = MidB(WstrDbInf, 51, 50)
            WstrIdxFN = MidB(WstrDbInf, 101, 50)
            WstrIndexFlag = MidB(WstrDbInf, 160, 1)
            ' The result is 2+7+1 = 10 characters, for example "00" & "0000000" & "1" gives
            ' "0000000001" when the chosen index is flagged as sorted.
            WstrTableFlag = WstrTblAryCnt & WstrTblGrbCnt & WstrIndexFlag
            Exit Do
          Else
            WintTblCnt = WintTblCnt + 1
          End If
        End If
      Loop

      WfsReadStream.Close()

      WstrDatFN = Trim(WstrDatFN)
      ' The names are taken only from the selected record, so an index number past the table's
      ' last record also ends here as ERR_TABLE_NOT_EXIST.
      If WstrDatFN = "" Then
        MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST
        Exit Function
      End If

      If System.IO.File.Exists(MstrBriraRenPath & WstrDatFN & TBLITEM_EXT) = False Then
        MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST
        Exit Function
      End If
      If System.IO.File.Exists(MstrBriraRenPath & WstrDatFN & TBLDATA_EXT) = False Then
        MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST
        Exit Function
      End If

      WstrIdxFN = Trim(WstrIdxFN)
      If WstrIdxFN = "" Then
        MstrErrCode = ERR_STATUS.ERR_INDEX_NOT_EXIST
        Exit Function
      End If

      If System.IO.File.Exists(MstrBriraRenPath & WstrIdxFN & IDXITEM_EXT) = False Then
        MstrErrCode = ERR_STATUS.ERR_INDEX_NOT_EXIST
        Exit Function
      End If
      If System.IO.File.Exists(MstrBriraRenPath & WstrIdxFN & IDXDATA_EXT) = False Then
        MstrErrCode = ERR_STATUS.ERR_INDEX_NOT_EXIST
        Exit Function
      End If

      ' The ByRef outputs are assigned only on success and keep the caller's values on any
      ' failure.
      RstrDataFileName = WstrDatFN
      RstrIndexFileName = WstrIdxFN
      RstrTableFlag = WstrTableFlag

      MstrErrCode = ERR_STATUS.NO_ERR
      MfnCheckTableIndex = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    Finally
      If IsNothing(WfsReadStream) = False Then
        WfsReadStream.Close()
        WfsReadStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Releases or sets a header flag at the end of an operation while keeping that operation's
  ''' outcome. If the flag call fails after a successful operation, the flag call's error is
  ''' returned; otherwise the saved error and exception are restored and VblnRet is returned
  ''' unchanged.
  ''' </summary>
  Private Function MfnLockDbInfoFlagFinally(ByVal VshtTableInfoFlagPos As UShort, ByVal VblnLockSet As Boolean, ByVal VblnRet As Boolean) As Boolean
    Dim WstrErrcode As ERR_STATUS = MstrErrCode
    Dim WstrExErr As Exception = MstrExErr

    MfnLockDbInfoFlagFinally = True

    If MfnLockDbInfoFlag(VshtTableInfoFlagPos, VblnLockSet) = False Then
      If VblnRet = True Then
        Return False
      End If
    End If
    MstrErrCode = WstrErrcode
    MstrExErr = WstrExErr
    Return VblnRet
  End Function

  ''' <summary>
  ''' Sets the header character at 150+VshtTableInfoFlagPos to "1" when locking and to "0" when
  ''' unlocking, by rewriting the whole header record at offset 0.
  ''' </summary>
  Private Function MfnLockDbInfoFlag(ByVal VshtTableInfoFlagPos As UShort, ByVal VblnLockSet As Boolean) As Boolean
    Dim WstrDbInfo As String
    Dim WlngReadLen As Long
    Dim WbytReadBuff() As Byte
    Dim WstrLockFlag As String
    Dim WstrNewLockFlag As String
    Dim WstrWrite As String
    Dim WfsLockStream As FileStream = Nothing
    MfnLockDbInfoFlag = False

    Try
      If MblnExclusionDisable Then Return True

      WstrDbInfo = "0000000000"
      WlngReadLen = 160 'DBテーブル(16個目のテーブルまでのサイズ)

      ReDim WbytReadBuff(WlngReadLen - 1)
      WfsLockStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)

      WfsLockStream.Seek(0, SeekOrigin.Begin)

      If VblnLockSet = True Then
        Do While WfsLockStream.Read(WbytReadBuff, 0, WbytReadBuff.Length) = WbytReadBuff.Length
          WstrDbInfo = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})

          ' Positions 151-152 are read together, so a "1" in either one ("10" or "01") counts as
          ' locked.
          WstrLockFlag = MidB(WstrDbInfo, 151, 2)
          If CInt(WstrLockFlag) > 0 Then
            If MblnLockWait = True Then
              ' Stepping back one record makes the next read return the header again, which gives
              ' a retry loop that lasts until the lock is released.
              WfsLockStream.Seek(-WlngReadLen, SeekOrigin.Current)
            Else
              WfsLockStream.Close()
              MstrErrCode = ERR_STATUS.ERR_LOCK_DB
              Exit Function
            End If
          Else
            Exit Do
          End If
        Loop
        WstrNewLockFlag = "1"
      Else
        ' Unlocking does not check the current flags; it overwrites the character whatever its
        ' value.
        WfsLockStream.Read(WbytReadBuff, 0, WbytReadBuff.Length)
        WstrDbInfo = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})
        WstrNewLockFlag = "0"
      End If

      ' The record is rebuilt as the text before the target, the new character, then the text from
      ' the next position on. With offset 1 that is positions 1-150, the new flag, then 152-160.
      WstrWrite = MidB(WstrDbInfo, 1, 150 + VshtTableInfoFlagPos - 1)
      WstrWrite = WstrWrite & WstrNewLockFlag
      ' Offset 10 is the last character of the record, so nothing follows it.
      If VshtTableInfoFlagPos < 10 Then '2018/03/15 ﾕｰｻﾞｰｹｰｽ対応 ADD
        WstrWrite = WstrWrite & MidB(WstrDbInfo, 150 + VshtTableInfoFlagPos + 1, -1)
      End If

      WbytReadBuff = DEF_Encoding.GetBytes(WstrWrite)

      WfsLockStream.Seek(0, SeekOrigin.Begin)
      WfsLockStream.Write(WbytReadBuff, 0, WbytReadBuff.Length)
      WfsLockStream.Close()
      MfnLockDbInfoFlag = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    Finally
      If IsNothing(WfsLockStream) = False Then
        WfsLockStream.Close()
        WfsLockStream.Dispose()
      End If
    End Try
  End Function

  Private Function MfnLockTableInfoFlagFinally(ByVal VstrTableName As String, ByVal VshtTableInfoFlagPos As UShort, ByVal VblnLockSet As Boolean, ByVal VblnRet As Boolean) As Boolean
    Dim WstrErrcode As ERR_STATUS = MstrErrCode
    Dim WstrExErr As Exception = MstrExErr

    MfnLockTableInfoFlagFinally = True

    If MfnLockTableInfoFlag(VstrTableName, VshtTableInfoFlagPos, VblnLockSet) = False Then
      If VblnRet = True Then
        Return False
      End If
    End If
    MstrErrCode = WstrErrcode
    MstrExErr = WstrExErr
    Return VblnRet
  End Function

  ''' <summary>
  ''' Locks or unlocks a table flag. It first waits on or fails with ERR_LOCK_DB while the header is
  ''' locked, then does the same with ERR_LOCK_TABLE on the table's own lock characters before
  ''' rewriting the flag in place.
  ''' </summary>
  Private Function MfnLockTableInfoFlag(ByVal VstrTableName As String, ByVal VshtTableInfoFlagPos As UShort, ByVal VblnLockSet As Boolean) As Boolean
    Dim WstrDbInfo As String
    Dim WblnTableExistFlg As Boolean
    Dim WlngReadLen As Long
    Dim WbytReadBuff() As Byte
    Dim WstrLockFlag As String
    Dim WstrNewLockFlag As String
    Dim WstrWrite As String
    Dim WfsLockStream As FileStream = Nothing
    MfnLockTableInfoFlag = False

    Try
      If MblnExclusionDisable Then Return True

      WblnTableExistFlg = False
      WlngReadLen = 160 'DBテーブル(16個目のテーブルまでのサイズ)
      ReDim WbytReadBuff(WlngReadLen - 1)

      WfsLockStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
      WfsLockStream.Seek(0, SeekOrigin.Begin)

      Do While WfsLockStream.Read(WbytReadBuff, 0, WbytReadBuff.Length) = WbytReadBuff.Length
        WstrDbInfo = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})
        ' The header check runs only when locking; when unlocking, the first record is simply
        ' passed over.
        If WblnTableExistFlg = False Then
          If VblnLockSet = True Then
            WstrLockFlag = MidB(WstrDbInfo, 151, 2)
            If CInt(WstrLockFlag) > 0 Then
              If MblnLockWait = True Then
                WfsLockStream.Seek(-WlngReadLen, SeekOrigin.Current)
                Continue Do
              Else
                WfsLockStream.Close()
                MstrErrCode = ERR_STATUS.ERR_LOCK_DB
                Exit Function
              End If
            End If
          End If
          WblnTableExistFlg = True
        Else
          ' Both sides are trimmed here, so the name is matched without the 50-character padding
          ' that MfnCheckTableIndex uses.
          If MidB(WstrDbInfo, 1, 50).Trim = VstrTableName.Trim Then
            If VblnLockSet = True Then
              WstrLockFlag = MidB(WstrDbInfo, 151, 2)
              If CInt(WstrLockFlag) > 0 Then
                If MblnLockWait = True Then
                  WfsLockStream.Seek(-WlngReadLen, SeekOrigin.Current)
                  Continue Do
                Else
                  WfsLockStream.Close()
                  MstrErrCode = ERR_STATUS.ERR_LOCK_TABLE
                  Exit Function
                End If
              End If

              WstrNewLockFlag = "1"
            Else
              WstrNewLockFlag = "0"
            End If

            WstrWrite = MidB(WstrDbInfo, 1, 150 + VshtTableInfoFlagPos - 1)
            WstrWrite = WstrWrite & WstrNewLockFlag
            If VshtTableInfoFlagPos < 10 Then '2018/03/15 ﾕｰｻﾞｰｹｰｽ対応 ADD
              WstrWrite = WstrWrite & MidB(WstrDbInfo, 150 + VshtTableInfoFlagPos + 1, -1)
            End If
            ' The read has already moved past the record, so the stream steps back 160 bytes to
            ' overwrite that same record.
            WfsLockStream.Seek(-WlngReadLen, SeekOrigin.Current)

            WbytReadBuff = DEF_Encoding.GetBytes(WstrWrite)
            WfsLockStream.Write(WbytReadBuff, 0, WbytReadBuff.Length)
            ' Only the first matching record, index 0 of the table, carries the table lock.
            Exit Do
          End If
        End If
      Loop
      WfsLockStream.Close()
      MfnLockTableInfoFlag = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    Finally
      If IsNothing(WfsLockStream) = False Then
        WfsLockStream.Close()
        WfsLockStream.Dispose()
      End If
    End Try
  End Function

  '******************************************************************************
  '* Name       : Set table info flag
  '* Arguments  : string - VstrTableName - table name
  '*            : ushort - VshtIndexNumber - index file number
  '*            : ushort - VshtTableInfoFlagPos - data position
  '*            : string - VstrTableInfoFlagValue - set value
  '* Returns    : Boolean - Flag set successful: True
  '* Notes      : 移行ツール戻し１
  '******************************************************************************
  Private Function MfnSetTableInfoFlag(ByVal VstrTableName As String, ByVal VshtIndexNumber As UShort, ByVal VshtTableInfoFlagPos As UShort, ByVal VstrTableInfoFlagValue As String) As Boolean '#ADD 2016/06/09
    ' Writes VstrTableInfoFlagValue into the VshtIndexNumber-th record of a table at position
    ' 150+VshtTableInfoFlagPos, rebuilding that record the same way the lock helpers do.
    Dim WblnTableExistFlg As Boolean
    Dim WintTableCount As Integer
    Dim WlngReadLen As Long
    Dim WbytReadBuff() As Byte
    Dim WstrSetInfo As String
    Dim WstrWrite As String
    Dim WfsSetStream As FileStream = Nothing
    MfnSetTableInfoFlag = False

    Try
      WblnTableExistFlg = False
      WintTableCount = 0
      WlngReadLen = 160 'DBテーブル(16個目のテーブルまでのサイズ)
      WfsSetStream = New FileStream(MstrBriraRenPath & TBLNM, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
      ' Starting at byte 160 skips the header record, so the index count starts at the table's
      ' first record.
      WfsSetStream.Seek(WlngReadLen, SeekOrigin.Begin)
      ReDim WbytReadBuff(WlngReadLen - 1)

      Do While WfsSetStream.Read(WbytReadBuff, 0, WbytReadBuff.Length) = WbytReadBuff.Length
        WstrSetInfo = (DEF_Encoding.GetString(WbytReadBuff)).TrimEnd(New Char() {ControlChars.NullChar})
        If MidB(WstrSetInfo, 1, 50).Trim = VstrTableName.Trim Then
          ' Index numbers count only records whose name matches, so index 1 is the second record
          ' of this table, wherever it lies in the file.
          If WintTableCount = VshtIndexNumber Then
            WstrWrite = MidB(WstrSetInfo, 1, 150 + VshtTableInfoFlagPos - 1)
            WstrWrite = WstrWrite & VstrTableInfoFlagValue
            If VshtTableInfoFlagPos < 10 Then '2018/03/15 ﾕｰｻﾞｰｹｰｽ対応 ADD
              WstrWrite = WstrWrite & MidB(WstrSetInfo, 150 + VshtTableInfoFlagPos + 1, -1)
            End If
            WfsSetStream.Seek(-WlngReadLen, SeekOrigin.Current)
            WbytReadBuff = DEF_Encoding.GetBytes(WstrWrite)
            WfsSetStream.Write(WbytReadBuff, 0, WbytReadBuff.Length)
            Exit Do
          Else
            WintTableCount = WintTableCount + 1
          End If
        End If
      Loop
      WfsSetStream.Close()
      MfnSetTableInfoFlag = True

    Catch ex As Exception
      MstrErrCode = ERR_STATUS.ERR_SYSTEM
      MstrExErr = ex
    Finally
      If IsNothing(WfsSetStream) = False Then
        WfsSetStream.Close()
        WfsSetStream.Dispose()
      End If
    End Try
  End Function

#End Region

End Class
