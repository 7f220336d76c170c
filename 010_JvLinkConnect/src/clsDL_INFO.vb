' Keeps the DL_INFO table and converts it between record layouts. Each row is a fixed 854-byte
' record for one setup mode and data kind, holding three groups (N_, W_, S_) of start time, last
' file timestamp and file name. Table creation, the initial row and every rebuild take their
' columns from MfnGetFields, and the DL_INFO structure slices or joins records in that same order.
' GfnJvLinkConnectUpdate_010100 rebuilds the table from an older 850-byte layout, which has no
' data-kind column, by way of a staging table. For 4X0, GfnDlInfoTableUpdate_4X0 moves the table
' to a backup name and recreates it, and GfnDlInfoTableTransfer_4X0 then brings the backup rows
' back in.
Option Explicit On

Imports System.IO


Public Class clsDL_INFO
    '----------------------------------------------------------------------
    Public Shared gstrTNM_DlInfo As String = "DL_INFO"
    ''' <summary>
    ''' Name of the staging table; it is also matched as a file-name prefix and replaced with
    ''' gstrTNM_DlInfo when the staging files are copied back.
    ''' </summary>
    Public Shared gstrTNM_TmpDlInfo As String = "Tmp_DL_INFO"
    ''' <summary>
    ''' Backup table that GfnDlInfoTableUpdate_4X0 moves DL_INFO into and GfnDlInfoTableTransfer_4X0
    ''' reads from.
    ''' </summary>
    Public Shared gstrTNM_BkupDlInfo As String = "JV4X0_DL_INFO"
    '----------------------------------------------------------------------
    'DL_INFOテーブル
    '----------------------------------------------------------------------
    Public Structure DL_INFO

        ''' <summary>
        ''' Each field is kept at the byte width noted beside it, and SetupMode with DataShubetu
        ''' forms the table's composite primary key.
        ''' </summary>
        Public SetupMode As String  '  1サイズ   0:初期化 1:通常セットアップ 2:今週データセットアップ 3:セットアップ
        Public DataShubetu As String '  4サイズ   
        Public N_FromTime As String          ' 14サイズ   通常データ取得開始時刻
        Public N_LastFileTimeStamp As String ' 14サイズ   
        Public N_FileName As String          '255サイズ　
        Public W_FromTime As String          ' 14サイズ   
        Public W_LastFileTimeStamp As String ' 14サイズ   
        Public W_FileName As String          '255サイズ　
        Public S_FromTime As String          ' 14サイズ   
        Public S_LastFileTimeStamp As String ' 14サイズ   
        Public S_FileName As String          '255サイズ　

        ''' <summary>
        ''' Slices a record in the current layout by byte position, counting from 1. The widths are
        ''' 1 + 4 + 3 × (14 + 14 + 255) = 854, so S_FileName starts at byte 600 and ends at byte
        ''' 854.
        ''' </summary>
        Public Sub SetData(ByVal PstrData As String)
            Dim strB() As Byte

            strB = Str2Byte(PstrData)

            SetupMode = MidB2S(strB, 1, 1)
            DataShubetu = MidB2S(strB, 2, 4)
            N_FromTime = MidB2S(strB, 6, 14)
            N_LastFileTimeStamp = MidB2S(strB, 20, 14)
            N_FileName = MidB2S(strB, 34, 255)
            W_FromTime = MidB2S(strB, 289, 14)
            W_LastFileTimeStamp = MidB2S(strB, 303, 14)
            W_FileName = MidB2S(strB, 317, 255)
            S_FromTime = MidB2S(strB, 572, 14)
            S_LastFileTimeStamp = MidB2S(strB, 586, 14)
            S_FileName = MidB2S(strB, 600, 255)
        End Sub
        '----------------------------------------------------------------------
        Public Sub SetData010000(ByVal PstrData As String)
            Dim strB() As Byte

            strB = Str2Byte(PstrData)

            SetupMode = MidB2S(strB, 1, 1)
            N_FromTime = MidB2S(strB, 2, 14)
            N_LastFileTimeStamp = MidB2S(strB, 16, 14)
            N_FileName = MidB2S(strB, 30, 255)
            W_FromTime = MidB2S(strB, 285, 14)
            W_LastFileTimeStamp = MidB2S(strB, 299, 14)
            W_FileName = MidB2S(strB, 313, 255)
            S_FromTime = MidB2S(strB, 568, 14)
            S_LastFileTimeStamp = MidB2S(strB, 582, 14)
            S_FileName = MidB2S(strB, 596, 255)
        End Sub
        '----------------------------------------------------------------------
        Public Function GetConvData() As String

            DataShubetu = frmDllCommon.gfnConvDataShubetu4X0(DataShubetu)
            N_FileName = ""
            N_FileName = N_FileName.PadRight(255)
            W_FileName = ""
            ' N_FileName is already 255 spaces at this point, so W_FileName and S_FileName also
            ' come out as 255 spaces.
            W_FileName = N_FileName.PadRight(255)
            S_FileName = ""
            S_FileName = N_FileName.PadRight(255)

            Dim Wstr As String = ""
            Wstr += SetupMode
            Wstr += DataShubetu
            Wstr += N_FromTime
            Wstr += N_LastFileTimeStamp
            Wstr += N_FileName
            Wstr += W_FromTime
            Wstr += W_LastFileTimeStamp
            Wstr += W_FileName
            Wstr += S_FromTime
            Wstr += S_LastFileTimeStamp
            Wstr += S_FileName

            Return Wstr
        End Function
    End Structure
    '----------------------------------------------------------------------
    Public Shared Function GfnDlInfoTable() As Boolean
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_DlInfo, FnumInfo) = False Then
                If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    Return False
                End If
            End If
            '----------------------------------------------------------------------
            Return True
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '----------------------------------------------------------------------
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Try
            ' Eleven columns (indices 0 to 10) whose widths add up to 854, in the same order and
            ' sizes that DL_INFO.SetData slices. Every table creation in this class uses this
            ' list, so the layouts stay in step.
            ReDim FnumInfo(10)
            FnumInfo(0) = clsTbCreate.GfnSetFieldInfo("SetupMode", 1, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(1) = clsTbCreate.GfnSetFieldInfo("DataShubetu", 4, BriraRen.BriraRen.PRIMARY_KEY.FIELD_PRIMARY_KEY)
            FnumInfo(2) = clsTbCreate.GfnSetFieldInfo("N_FromTime", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(3) = clsTbCreate.GfnSetFieldInfo("N_LastFileTimeStamp", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(4) = clsTbCreate.GfnSetFieldInfo("N_FileName", 255, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(5) = clsTbCreate.GfnSetFieldInfo("W_FromTime", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(6) = clsTbCreate.GfnSetFieldInfo("W_LastFileTimeStamp", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(7) = clsTbCreate.GfnSetFieldInfo("W_FileName", 255, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(8) = clsTbCreate.GfnSetFieldInfo("S_FromTime", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(9) = clsTbCreate.GfnSetFieldInfo("S_LastFileTimeStamp", 14, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)
            FnumInfo(10) = clsTbCreate.GfnSetFieldInfo("S_FileName", 255, BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY)

            Return FnumInfo

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '--------------------------------------------------------------------------------
    '機能：DL_INFOに初期データを書き込みます
    '戻値：TRUE          成功
    '：FALSE         失敗
    '--------------------------------------------------------------------------------
    Public Shared Function GfnSetInitData() As Boolean
        Dim Wstr As String

        Try
            Wstr = ""
            ' A row with SetupMode "0" and every other column blank: 1 + 4 + 3 × (14 + 14 + 255) =
            ' 854 characters, matching the column widths.
            Wstr += "0"
            Wstr += Space(4)
            Wstr += Space(14)
            Wstr += Space(14)
            Wstr += Space(255)
            Wstr += Space(14)
            Wstr += Space(14)
            Wstr += Space(255)
            Wstr += Space(14)
            Wstr += Space(14)
            Wstr += Space(255)

            If gBriraRen.DataWrite(gstrTNM_DlInfo, Wstr, True, "") = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function



    '----------------------------------------------------------------------
    '機能：DL_INFOの全データを移送する。
    '----------------------------------------------------------------------
    Public Shared Function GfnJvLinkConnectUpdate_010100() As Boolean
        Dim stcDataShubetuId As frmDllCommon.gstcDataShubetuId

        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing

        Dim fBLoop As Boolean

        Dim intIdx As Integer                  'インデックス
        Dim FreadType As BriraRen.BriraRen.READMODE  '読み込みタイプ
        Dim SelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing

        ' Buffer for each row read, sized to 854 characters, the record length of the current
        ' layout.
        Dim strData As String = Space(854)
        Dim clsDL_INFO As DL_INFO = Nothing
        Dim Wstr As String = ""
        Dim TmpPath() As String


        Dim TmpPath2 As String
        Dim TmpFile As String


        Try


            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_TmpDlInfo, FnumInfo) = False Then
                If gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                Else
                    Return False
                End If
            End If

            ReDim SelectInfo(0)
            SelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("SetupMode", "0")

            '前回のデータを参照する                

            FreadType = BriraRen.BriraRen.READMODE.READ_FIRST 'キーを指定して最初のデータを読み込む

            ' Reads DL_INFO through gRdBriraRen on key 0 for SetupMode >= "0", starting with
            ' READ_FIRST and switching to READ_NEXT after each row is expanded, until DataSelect
            ' returns False. Writes go through gBriraRen.
            Do While gRdBriraRen.DataSelect(gstrTNM_DlInfo, CUShort(0), SelectInfo, strData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, FreadType) = True

                ' Rows are parsed with the older layout, so DataShubetu is filled in below instead
                ' of being taken from the record.
                clsDL_INFO.SetData010000(strData)

                ' intIdx walks the data-kind list from 1. fBLoop stays True for modes 1 to 3,
                ' which end only when SetJvDataReadId returns an empty string.
                intIdx = 1
                fBLoop = True

                Do

                    stcDataShubetuId.Init()

                    ' For example, a row with SetupMode "1" becomes one staging row for each
                    ' non-empty ID returned for intIdx 1, 2, 3 and so on, each with the same times
                    ' and file names. If index 1 already returns empty, nothing is written for
                    ' that row. Any other mode, such as the initial "0" row, is written once with
                    ' a blank DataShubetu.
                    Select Case clsDL_INFO.SetupMode
                        Case 1 '通常セットアップ
                            clsDL_INFO.DataShubetu = frmDllCommon.SetJvDataReadId(frmDllCommon.geJvDataReadDiv.JvData4X0Normal, intIdx, stcDataShubetuId)
                            If clsDL_INFO.DataShubetu <> String.Empty Then
                            Else
                                ' Exit Do leaves the inner loop before the write, so an empty ID
                                ' is never stored.
                                Exit Do
                            End If
                        Case 2 '今週データセットアップ
                            clsDL_INFO.DataShubetu = frmDllCommon.SetJvDataReadId(frmDllCommon.geJvDataReadDiv.JvData4X0ThisWeek, intIdx, stcDataShubetuId)
                            If clsDL_INFO.DataShubetu <> String.Empty Then
                            Else
                                Exit Do
                            End If
                        Case 3 'セットアップ
                            clsDL_INFO.DataShubetu = frmDllCommon.SetJvDataReadId(frmDllCommon.geJvDataReadDiv.JvData4X0SetUp, intIdx, stcDataShubetuId)
                            If clsDL_INFO.DataShubetu <> String.Empty Then
                            Else
                                Exit Do
                            End If
                        Case Else
                            clsDL_INFO.DataShubetu = "    "
                            fBLoop = False

                    End Select
                    '更新する(Insertの条件を作成)

                    Wstr = ""
                    ' Rebuilds the record in the new column order, with DataShubetu second.
                    Wstr += clsDL_INFO.SetupMode
                    Wstr += clsDL_INFO.DataShubetu
                    Wstr += clsDL_INFO.N_FromTime
                    Wstr += clsDL_INFO.N_LastFileTimeStamp
                    Wstr += clsDL_INFO.N_FileName
                    Wstr += clsDL_INFO.W_FromTime
                    Wstr += clsDL_INFO.W_LastFileTimeStamp
                    Wstr += clsDL_INFO.W_FileName
                    Wstr += clsDL_INFO.S_FromTime
                    Wstr += clsDL_INFO.S_LastFileTimeStamp
                    Wstr += clsDL_INFO.S_FileName

                    If gBriraRen.DataWrite(gstrTNM_TmpDlInfo, Wstr, True, "") = False Then
                        Return False
                    End If
                    intIdx += 1
                Loop While fBLoop
                FreadType = BriraRen.BriraRen.READMODE.READ_NEXT 'キーを指定して次のデータを読み込む
            Loop

            ' DL_INFO is dropped and recreated empty only after every row is staged. Any failure
            ' here returns False and leaves the staging table in place.
            If gBriraRen.TableDelete(gstrTNM_DlInfo) = False Then
                Return False
            End If

            If gBriraRen.TableCreate(gstrTNM_DlInfo, FnumInfo) = False Then
                Return False
            End If

            ' Each staging file in the BriraRen folder is copied over the matching DL_INFO file
            ' name, overwriting the empty table just created. A file whose name starts with
            ' Tmp_DL_INFO becomes one starting with DL_INFO.
            TmpPath = IO.Directory.GetFiles(gBriraRen.BriraRenPath, gstrTNM_TmpDlInfo & "*.*")
            For Each TmpPath2 In TmpPath
                TmpFile = TmpPath2
                TmpFile = TmpFile.Replace(gstrTNM_TmpDlInfo, gstrTNM_DlInfo)
                System.IO.File.Copy(TmpPath2, TmpFile, True)
            Next

            ' The staging table is deleted only after its files are copied, because the copies now
            ' hold the converted rows.
            If gBriraRen.TableDelete(gstrTNM_TmpDlInfo) = False Then
                Return False
            End If


            Return True
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    '----------------------------------------------------------------------
    '機能：DL_INFOテーブルを前回データテーブルにコピーする。
    '----------------------------------------------------------------------
    Public Shared Function GfnDlInfoTableUpdate_4X0() As Boolean
        Dim FnumInfo() As BriraRen.BriraRen.DataFieldInfo = Nothing
        Try
            ' Moves DL_INFO to the JV4X0_DL_INFO backup, then creates an empty DL_INFO with the
            ' current columns. Unlike GfnDlInfoTable, any creation error, including an existing
            ' table, returns False.
            If clsJvCommon.gfnTableMove(gstrTNM_DlInfo, gstrTNM_BkupDlInfo) = False Then
                Return False
            End If
            FnumInfo = MfnGetFields()
            '------------------------------------------------------------
            If gBriraRen.TableCreate(gstrTNM_DlInfo, FnumInfo) = False Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw (ex)
        Finally
        End Try
    End Function
    '--------------------------------------------------------------------------------
    '機能：DL_INFOテーブルの内容をコンバートする:4X0でテーブル構造が変わったため
    '--------------------------------------------------------------------------------
    Public Shared Function GfnDlInfoTableTransfer_4X0() As Boolean
        Dim strWhereInfo() As BriraRen.BriraRen.SelectInfo = Nothing
        Dim BufferInfo As DL_INFO = Nothing

        Try
            '------------------------------------------------------------
            'DL_INFOから移送用バッファにテーブル移送
            '------------------------------------------------------------
            ReDim strWhereInfo(1)
            ' Both key columns are given with empty values, and the same selector is passed for
            ' the source and the destination table.
            strWhereInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("SetupMode", "")
            strWhereInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("DataShubetu", "")
            ' Reads from the backup that GfnDlInfoTableUpdate_4X0 fills, so that method must run
            ' first. The DL_INFO buffer and the 854-byte record length are passed along, and a
            ' False result from the transfer is passed on.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupDlInfo, strWhereInfo, gstrTNM_DlInfo, strWhereInfo, BufferInfo, 854, True, String.Empty, False) = False Then
                Return False
            End If
            '------------------------------------------------------------
            Return True
        Catch ex As Exception
            Throw (ex)
        Finally
        End Try
    End Function
End Class
