' Helpers for loading JV-Link downloads into BriraRen databases. They turn per-index choices into
' a data-space string of four-character data ids. They map two-character record ids to table
' names, optional record structures and the database handle to write to. They also keep a per-mode
' download history in the DL_INFO table. A gstcDataShubetuId must be reset with Init before
' SetJvDataReadId sets flags in it, because the default of every flag means "read".
' gfnUpdateDlInfo and gsbGetLastDateDlInfo share one fixed 854-character DL_INFO layout keyed by
' setup mode and converted data id, and all logging and the version check go through the
' late-bound shared JvLinkDll object, which has to be assigned before any of these methods run.
Option Strict Off
Option Explicit On
Imports BriraRen
Imports BriraRenDiv
Imports MiroTia

''' <summary>
''' Every member is Shared or a constant, so the fields below act as process-wide state shared by
''' every caller rather than per-instance data.
''' </summary>
Public Class frmDllCommon

    Public Const mstrJvLinkAttention As String = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
    Public Const mstrJvLinkVersion As String = "JV-Linkバージョン　"

    '共通変数
    Public Shared JvLinkDll As Object ' VBClassLibraly(C#) の公開クラス
    Public Shared BackgroundWorker As System.ComponentModel.BackgroundWorker
    Public Shared mstrDbPath As String = "" ' DBパス
    Public Shared mstrJvLinkSid As String = "" ' JvLink用SID
    Public Shared mblnDlExecuteFlg As Boolean = False
    Public Shared mhashImage As New Hashtable
    Public Const IMAGEPATH As String = "\IMG"
    ''' <summary>
    ''' Used as the fuku-image key whenever a record's colour field is blank, so every SE or BN
    ''' record still produces a non-empty image key.
    ''' </summary>
    Public Const NOIMAGE As String = "No_Image"
    Public Shared mlngDataCnt As Long
    Public Shared mstrImageSavePath As String
    Public Shared mlngReadDataCnt As Long
    Public Shared mlngReadCnt As Long

    ' JVLink Spec用定数
    Private Const DATAID_TOKU As String = "TOKU" ' 特別登録馬    V1.0.2
    ''' <summary>
    ''' Each data id is exactly four characters: gfnGetDataSpaceString joins them with no separator,
    ''' and the DL_INFO record width in gfnUpdateDlInfo assumes a four-character id, so any new id
    ''' must keep that length.
    ''' </summary>
    Private Const DATAID_RACE As String = "RACE" ' レース詳細    V1.0.3
    Private Const DATAID_DIFF As String = "DIFF" ' 差分データ   V1.0.4
    Private Const DATAID_BLOD As String = "BLOD" ' 血統データ   V1.0.5
    Private Const DATAID_MING As String = "MING" ' データ（マイニング)     V1.0.6
    Private Const DATAID_SNAP As String = "SNAP" ' 出走別着度数     V1.0.7   
    Private Const DATAID_SLOP As String = "SLOP" ' 坂路調教  V1.0.8
    Private Const DATAID_YSCH As String = "YSCH" ' 開催スケジュール     V1.1.1
    Private Const DATAID_HOSE As String = "HOSE" ' 競走馬市場取引価格 V1.1.2
    Private Const DATAID_HOYU As String = "HOYU" ' 馬名の意味由来 V1.1.3
    Private Const DATAID_COMM As String = "COMM" ' 速報用コース情報 V1.4
    ' セットアップデータ
    Private Const DATAID_TCOV As String = "TCOV" ' 通常データ：登録馬別追切情報
    ''' <summary>
    ''' The N-suffixed ids DIFN, BLDN, SNPN, HOSN, TCVN and RCVN are the targets that
    ''' gfnConvDataShubetu4X0 maps DIFF, BLOD, SNAP, HOSE, TCOV and RCOV onto before DL_INFO is read
    ''' or written.
    ''' </summary>
    Private Const DATAID_RCOV As String = "RCOV" ' 通常データ：レース別調教
    Private Const DATAID_DIFN As String = "DIFN" ' 通常データ：差分データ
    Private Const DATAID_BLDN As String = "BLDN" ' 通常データ：血統データ
    Private Const DATAID_SNPN As String = "SNPN" ' 通常データ：高速坂路
    Private Const DATAID_HOSN As String = "HOSN" ' 通常データ：市場取引価格
    Private Const DATAID_TCVN As String = "TCVN" ' 当週データ：登録馬別追切情報
    Private Const DATAID_RCVN As String = "RCVN" ' 当週データ：レース別調教
    ' セットアップデータ ここまで

    ' JVLink 4.x Spec用定数
    Private Const DATAID_0B12 As String = "0B12"
    ''' <summary>
    ''' These ids are set only through the Sokuhou branches of SetJvDataReadId; 0B14, 0B16 and 0B51
    ''' are the ones gfnCheckDataShubetuSokuhouDate reports as True.
    ''' </summary>
    Private Const DATAID_0B15 As String = "0B15"
    Private Const DATAID_0B30 As String = "0B30"
    Private Const DATAID_0B31 As String = "0B31"
    Private Const DATAID_0B32 As String = "0B32"
    Private Const DATAID_0B33 As String = "0B33"
    Private Const DATAID_0B34 As String = "0B34"
    Private Const DATAID_0B35 As String = "0B35"
    Private Const DATAID_0B36 As String = "0B36"
    Private Const DATAID_0B20 As String = "0B20"
    Private Const DATAID_0B11 As String = "0B11"
    Private Const DATAID_0B14 As String = "0B14"
    Private Const DATAID_0B16 As String = "0B16"
    Private Const DATAID_0B13 As String = "0B13"
    Private Const DATAID_0B17 As String = "0B17"
    Private Const DATAID_0B41 As String = "0B41"
    Private Const DATAID_0B42 As String = "0B42"
    Private Const DATAID_0B51 As String = "0B51"

    ''' <summary>
    ''' Record ids are two characters, and many constants share a value (every *_RA is "RA", every
    ''' *_UM is "UM"). A Select Case that lists several of them therefore matches one string, and
    ''' the prefix only records which data id can deliver the record.
    ''' </summary>
    Private Const RECID_TOKU_TK As String = "TK"
    Private Const RECID_RACE_RA As String = "RA"
    Private Const RECID_RACE_SE As String = "SE"
    Private Const RECID_RACE_HR As String = "HR"
    Private Const RECID_RACE_H1 As String = "H1"
    Private Const RECID_RACE_H6 As String = "H6"
    Private Const RECID_RACE_O1 As String = "O1"
    Private Const RECID_RACE_O2 As String = "O2"
    Private Const RECID_RACE_O3 As String = "O3"
    Private Const RECID_RACE_O4 As String = "O4"
    Private Const RECID_RACE_O5 As String = "O5"
    Private Const RECID_RACE_O6 As String = "O6"
    Private Const RECID_RACE_WF As String = "WF"
    Private Const RECID_RACE_JG As String = "JG"
    Private Const RECID_DIFF_UM As String = "UM"
    Private Const RECID_DIFF_KS As String = "KS"
    Private Const RECID_DIFF_CH As String = "CH"
    Private Const RECID_DIFF_BR As String = "BR"
    Private Const RECID_DIFF_BN As String = "BN"
    Private Const RECID_DIFF_RC As String = "RC"
    Private Const RECID_DIFF_RA As String = "RA"
    Private Const RECID_DIFF_SE As String = "SE"
    Private Const RECID_DIFN_UM As String = "UM"
    Private Const RECID_DIFN_KS As String = "KS"
    Private Const RECID_DIFN_CH As String = "CH"
    Private Const RECID_DIFN_BR As String = "BR"
    Private Const RECID_DIFN_BN As String = "BN"
    Private Const RECID_DIFN_RC As String = "RC"
    Private Const RECID_DIFN_RA As String = "RA"
    Private Const RECID_DIFN_SE As String = "SE"
    Private Const RECID_BLOD_HN As String = "HN"
    Private Const RECID_BLOD_SK As String = "SK"
    Private Const RECID_BLOD_BT As String = "BT"
    Private Const RECID_BLDN_HN As String = "HN"
    Private Const RECID_BLDN_SK As String = "SK"
    Private Const RECID_BLDN_BT As String = "BT"
    Private Const RECID_MING_DM As String = "DM"
    Private Const RECID_MING_TM As String = "TM"
    Private Const RECID_SNAP_CK As String = "CK"
    Private Const RECID_SNPN_CK As String = "CK"
    Private Const RECID_SLOP_HC As String = "HC"
    Private Const RECID_YSCH_YS As String = "YS"
    Private Const RECID_HOSE_HS As String = "HS"
    Private Const RECID_HOSN_HS As String = "HS"
    Private Const RECID_HOYU_HY As String = "HY"
    Private Const RECID_COMM_CS As String = "CS" ' V1.4
    Private Const RECID_TCOV_UM As String = "UM"
    Private Const RECID_TCOV_CH As String = "CH"
    Private Const RECID_TCOV_BR As String = "BR"
    Private Const RECID_TCOV_BN As String = "BN"
    Private Const RECID_TCOV_RC As String = "RC"
    Private Const RECID_TCOV_RA As String = "RA"
    Private Const RECID_TCOV_SE As String = "SE"
    Private Const RECID_TCVN_UM As String = "UM"
    Private Const RECID_TCVN_CH As String = "CH"
    Private Const RECID_TCVN_BR As String = "BR"
    Private Const RECID_TCVN_BN As String = "BN"
    Private Const RECID_TCVN_RC As String = "RC"
    Private Const RECID_TCVN_RA As String = "RA"
    Private Const RECID_TCVN_SE As String = "SE"
    Private Const RECID_RCOV_UM As String = "UM"
    Private Const RECID_RCOV_KS As String = "KS"
    Private Const RECID_RCOV_CH As String = "CH"
    Private Const RECID_RCOV_BR As String = "BR"
    Private Const RECID_RCOV_BN As String = "BN"
    Private Const RECID_RCOV_RC As String = "RC"
    Private Const RECID_RCOV_RA As String = "RA"
    Private Const RECID_RCOV_SE As String = "SE"
    Private Const RECID_RCVN_UM As String = "UM"
    Private Const RECID_RCVN_KS As String = "KS"
    Private Const RECID_RCVN_CH As String = "CH"
    Private Const RECID_RCVN_BR As String = "BR"
    Private Const RECID_RCVN_BN As String = "BN"
    Private Const RECID_RCVN_RC As String = "RC"
    Private Const RECID_RCVN_RA As String = "RA"
    Private Const RECID_RCVN_SE As String = "SE"

    ' JVLink Spec用定数
    Private Const RECID_0B12_RA As String = "RA"
    ''' <summary>
    ''' The same value sharing applies here: RECID_0B30_O1, RECID_0B31_O1 and RECID_0B41_O1 are all
    ''' "O1", so odds records from any of these ids take the same table and write path as
    ''' RECID_RACE_O1.
    ''' </summary>
    Private Const RECID_0B12_SE As String = "SE"
    Private Const RECID_0B12_HR As String = "HR"
    Private Const RECID_0B15_RA As String = "RA"
    Private Const RECID_0B15_SE As String = "SE"
    Private Const RECID_0B15_HR As String = "HR"
    Private Const RECID_0B30_O1 As String = "O1"
    Private Const RECID_0B30_O2 As String = "O2"
    Private Const RECID_0B30_O3 As String = "O3"
    Private Const RECID_0B30_O4 As String = "O4"
    Private Const RECID_0B30_O5 As String = "O5"
    Private Const RECID_0B30_O6 As String = "O6"
    Private Const RECID_0B31_O1 As String = "O1"
    Private Const RECID_0B32_O2 As String = "O2"
    Private Const RECID_0B33_O3 As String = "O3"
    Private Const RECID_0B34_O4 As String = "O4"
    Private Const RECID_0B35_O5 As String = "O5"
    Private Const RECID_0B36_O6 As String = "O6"
    Private Const RECID_0B20_H1 As String = "H1"
    Private Const RECID_0B20_H6 As String = "H6"
    Private Const RECID_0B11_WH As String = "WH"
    Private Const RECID_0B14_WE As String = "WE"
    Private Const RECID_0B14_AV As String = "AV"
    Private Const RECID_0B14_JC As String = "JC"
    Private Const RECID_0B14_TC As String = "TC"
    Private Const RECID_0B14_CC As String = "CC"
    Private Const RECID_0B16_WE As String = "WE"
    Private Const RECID_0B16_AV As String = "AV"
    Private Const RECID_0B16_JC As String = "JC"
    Private Const RECID_0B16_TC As String = "TC"
    Private Const RECID_0B16_CC As String = "CC"
    Private Const RECID_0B13_DM As String = "DM"
    Private Const RECID_0B17_TM As String = "TM"
    Private Const RECID_0B41_O1 As String = "O1"
    Private Const RECID_0B42_O2 As String = "O2"
    Private Const RECID_0B51_WF As String = "WF"

    ''' <summary>
    ''' データ種別読込区分
    ''' </summary>
    Public Structure gstcDataShubetuId
        ''' <summary>
        ''' geReadKbn.ReadOn is 0, the default of an unset field, so a new or freshly declared
        ''' gstcDataShubetuId has every flag on; Init must run before flags are set, or
        ''' gfnGetDataSpaceString returns every id.
        ''' </summary>
        Public eTOKU As geReadKbn
        Public eRACE As geReadKbn
        Public eDIFF As geReadKbn
        Public eBLOD As geReadKbn
        Public eMING As geReadKbn
        Public eSNAP As geReadKbn
        Public eSLOP As geReadKbn
        Public eYSCH As geReadKbn
        Public eHOSE As geReadKbn
        Public eHOYU As geReadKbn
        Public eCOMM As geReadKbn
        Public eTCOV As geReadKbn
        Public eRCOV As geReadKbn
        Public eDIFN As geReadKbn
        Public eBLDN As geReadKbn
        Public eSNPN As geReadKbn
        Public eHOSN As geReadKbn
        Public eTCVN As geReadKbn
        Public eRCVN As geReadKbn
        Public e0B12 As geReadKbn
        Public e0B15 As geReadKbn
        Public e0B30 As geReadKbn
        Public e0B31 As geReadKbn
        Public e0B32 As geReadKbn
        Public e0B33 As geReadKbn
        Public e0B34 As geReadKbn
        Public e0B35 As geReadKbn
        Public e0B36 As geReadKbn
        Public e0B20 As geReadKbn
        Public e0B11 As geReadKbn
        Public e0B14 As geReadKbn
        Public e0B16 As geReadKbn
        Public e0B13 As geReadKbn
        Public e0B17 As geReadKbn
        Public e0B41 As geReadKbn
        Public e0B42 As geReadKbn
        Public e0B51 As geReadKbn

        ''' <summary>
        ''' Sets every flag to ReadOff explicitly; re-creating the structure cannot replace this,
        ''' because a fresh one has all flags ReadOn. Any field added to the structure also needs a
        ''' line here.
        ''' </summary>
        Public Sub Init()
            eTOKU = geReadKbn.ReadOff
            eRACE = geReadKbn.ReadOff
            eDIFF = geReadKbn.ReadOff
            eBLOD = geReadKbn.ReadOff
            eMING = geReadKbn.ReadOff
            eSNAP = geReadKbn.ReadOff
            eSLOP = geReadKbn.ReadOff
            eYSCH = geReadKbn.ReadOff
            eHOSE = geReadKbn.ReadOff
            eHOYU = geReadKbn.ReadOff
            eCOMM = geReadKbn.ReadOff
            eTCOV = geReadKbn.ReadOff
            eRCOV = geReadKbn.ReadOff
            eDIFN = geReadKbn.ReadOff
            eBLDN = geReadKbn.ReadOff
            eSNPN = geReadKbn.ReadOff
            eHOSN = geReadKbn.ReadOff
            eTCVN = geReadKbn.ReadOff
            eRCVN = geReadKbn.ReadOff
            e0B12 = geReadKbn.ReadOff
            e0B15 = geReadKbn.ReadOff
            e0B30 = geReadKbn.ReadOff
            e0B31 = geReadKbn.ReadOff
            e0B32 = geReadKbn.ReadOff
            e0B33 = geReadKbn.ReadOff
            e0B34 = geReadKbn.ReadOff
            e0B35 = geReadKbn.ReadOff
            e0B36 = geReadKbn.ReadOff
            e0B20 = geReadKbn.ReadOff
            e0B11 = geReadKbn.ReadOff
            e0B14 = geReadKbn.ReadOff
            e0B16 = geReadKbn.ReadOff
            e0B13 = geReadKbn.ReadOff
            e0B17 = geReadKbn.ReadOff
            e0B41 = geReadKbn.ReadOff
            e0B42 = geReadKbn.ReadOff
            e0B51 = geReadKbn.ReadOff
        End Sub
    End Structure

    ''' <summary>
    ''' 読込データ区分
    ''' </summary>
    Public Enum geJvDataReadDiv
        ''' <summary>
        ''' SetJvDataReadId treats the non-negative values as permission to switch to the N-suffixed
        ''' ids when gfnCheckJvLinkVer4X0 is True. The negative 4X0 values use the same index tables
        ''' but always keep the original ids.
        ''' </summary>
        JvDataNormal = 0
        JvDataThisWeek = 1
        JvDataSetUp = 2
        JvDataHanro = 3
        JvDataSokuhouDate = 4
        JvDataSokuhouRace = 5
        JvDataSokuhouOdds = 6
        JvData4X0Normal = -1
        JvData4X0ThisWeek = -2
        JvData4X0SetUp = -3
    End Enum

    ''' <summary>
    ''' 読込有無
    ''' </summary>
    Public Enum geReadKbn
        ''' <summary>
        ''' ReadOn being 0 makes it the value of any uninitialised field of this type; see
        ''' gstcDataShubetuId.Init.
        ''' </summary>
        ReadOn = 0
        ReadOff = 1
    End Enum

    ''' <summary>
    ''' 呼出し区分
    ''' </summary>
    Public Enum geReadType
        ''' <summary>
        ''' ReadTypeNormal, ReadTypeThisWeek and ReadTypeSetUp (1, 2, 3) double as the DL_INFO
        ''' SetupMode. gfnUpdateDlInfo writes "1", "2" or "3" as the first record character, and
        ''' gsbGetLastDateDlInfo selects on the same value. The other values have no DL_INFO layout
        ''' and make gfnUpdateDlInfo return False unless it returns earlier.
        ''' </summary>
        ReadTypeInit = 0
        ReadTypeNormal = 1
        ReadTypeThisWeek = 2
        ReadTypeSetUp = 3
        ReadTypeSokuhou = 4
        ReadTypeHanro = 5
        ReadTypeRealTime = 6
    End Enum

    ''' <summary>
    ''' 画像種類
    ''' </summary>
    Public Enum mePattern
        Fuku '福画像
        Course 'コース画像
    End Enum

    ''' <summary>
    ''' テーブル
    ''' </summary>
    Public Enum meTable
        JvSeRaceUma '馬毎レース情報データ
        JvBnBanusi '馬主マスタ
        JvCsCourse 'コース情報データ
        JvFukuImage '福画像データ
        JvCourseImage 'コース図データ
    End Enum

    ''' <summary>
    ''' 画像
    ''' </summary>
    Public Structure stcImage
        Dim strName As String ' 画像名
        Dim strDataName As String ' データ取得名
        Dim strFullFilePath As String ' フルパス
        Dim intDownLoadResult As Integer ' ダウンロード結果
    End Structure

    ''' <summary>
    ''' JVLinkエラー情報
    ''' </summary>
    Public Structure stcJvError
        Dim lngReutrnCode As Long ' 戻り値
        Dim strMethodName As String ' メソッド名
        Dim strTitle As String ' タイトル
    End Structure
    Public Shared mstcJvErrInfo As stcJvError

    ''' <summary>
    ''' JvLinkエラーメッセージを出力する
    ''' </summary>
    ''' <param name="plngReturnCode">戻り値</param>
    ''' <param name="pstrMethodName">メソッド名</param>
    Public Shared Sub gJvErrorMessage(ByVal plngReturnCode As Long, Optional ByVal pstrMethodName As String = "", Optional ByVal pstrTitle As String = "")
        ' Builds one message per JV-Link return code and always writes a log line. Codes -1, -101,
        ' -111, -114 and -503 read differently depending on whether pstrMethodName contains a
        ' given JV-Link method name. That test uses case-sensitive IndexOf, so the caller must
        ' pass the name spelled as here, for example "JVRead".
        Dim strMessage As String = ""
        ' Cleared only for -2 (setup dialog cancelled), which is logged but not shown in a dialog.
        Dim exeFlg As Boolean = True
        Try

            Select Case plngReturnCode
                ' Example: -1 with pstrMethodName "JVRead" or "JVGets" gives the cancel text; with
                ' the default empty name both IndexOf calls return -1 and the no-data text is
                ' used.
                Case -1
                    ' Or evaluates both IndexOf calls. If Nothing is passed instead of the default
                    ' empty string, the first call throws, and the Catch below reports that
                    ' exception instead of the return code.
                    If pstrMethodName.IndexOf("JVRead") >= 0 Or pstrMethodName.IndexOf("JVGets") >= 0 Then
                        strMessage = "セットアップダイアログでキャンセルされました。"
                    Else
                        strMessage = "該当データがありません。"
                    End If
                Case -2
                    strMessage = "セットアップダイアログでキャンセルが押されました。"
                    exeFlg = False
                Case -3
                    strMessage = "ファイルダウンロード中"
                Case -100
                    strMessage = "パラメータが不正あるいはレジストリへの保存に失敗しました。"
                Case -101
                    ' -101 with a name containing "JVInit" means the sid is missing; any other
                    ' name gets the already-registered-key text.
                    If pstrMethodName.IndexOf("JVInit") >= 0 Then
                        strMessage = "sidが設定されていません。"
                    Else
                        strMessage = "既に利用キーが登録されています。"
                    End If
                Case -102
                    strMessage = "sidが64byteを超えています。"
                Case -103
                    strMessage = "sidが不正（sidの1桁目がスペース）です。"
                Case -111
                    ' "JVOpen" does not contain "JVMVOpen", so plain JVOpen calls take the Else
                    ' branch and report the dataspace parameter.
                    If pstrMethodName.IndexOf("JVMVOpen") >= 0 Then
                        strMessage = "movietypeのパラメータが不正です。"
                    Else
                        strMessage = "dataspaceのパラメータが不正です。"
                    End If
                Case -112
                    strMessage = "formtimeのパラメータが不正です。"
                Case -113
                    strMessage = "formtimeのパラメータが不正です。"
                Case -114
                    ' Same name test as for -111: only names containing "JVMVOpen" get the
                    ' searchkey wording.
                    If pstrMethodName.IndexOf("JVMVOpen") >= 0 Then
                        strMessage = "searchkeyのパラメータが不正です。"
                    Else
                        strMessage = "keyのパラメータが不正です。"
                    End If
                Case -115
                    strMessage = "optionのパラメータが不正です。"
                Case -116
                    strMessage = "dataspaceとoptionの組み合わせが不正です。"
                Case -118
                    strMessage = "filepathパラメータが不正です。"
                Case -201
                    strMessage = "JvInitが行われていない。"
                Case -202
                    strMessage = "前回のJVOpen/JVRTOpen/JVMVOprnに対して、JVCloseが呼ばれていない。（オープン中）"
                Case -203
                    strMessage = "JVOpenが行われていない。"
                Case -211
                    strMessage = "レジストリ内容が不正です。（レジストリ内容が不正に変更された。）"
                Case -301
                    strMessage = "認証エラー"
                Case -302
                    strMessage = "利用キーの有効期限が切れています。"
                Case -303
                    strMessage = "利用キーが設定されていません。"
                Case -304
                    strMessage = "JRAレーシングビュアー連携機能認証エラー"
                Case -305
                    strMessage = "利用規約に同意していない。"
                Case -401
                    strMessage = "JV-Link内部エラー"
                Case -402
                    strMessage = "ダウンロードしたファイルが異常です。（ファイルサイズ＝０）"
                Case -403
                    strMessage = "ダウンロードしたファイルが異常です。（データ内容）"
                Case -411
                    strMessage = "サーバエラー（HTTPステータス 404 NotFound）"
                Case -412
                    strMessage = "サーバエラー（HTTPステータス 403 Forbidden"
                Case -413
                    strMessage = "サーバエラー（HTTPステータス 200、403、404以外）"
                Case -421
                    strMessage = "サーバエラー（サーバの応答不正）"
                Case -431
                    strMessage = "サーバエラー（サーバアプリケーション内部エラー）"
                Case -501
                    strMessage = "セットアップ処理においてスタートキット（CD/DVD-ROM）が無効です。"
                Case -502
                    strMessage = "ダウンロード失敗（通信エラーやディスクエラーなど）"
                Case -503
                    If pstrMethodName.IndexOf("JVMVRead") >= 0 Then
                        strMessage = "一時ファイルが見つからない。"
                    Else
                        strMessage = "ファイルが見つからない。"
                    End If
                Case -504
                    strMessage = "サーバメンテナンス中"
                ' Unlisted codes still get a message that embeds the raw code, so they appear in
                ' both the log and the dialog like any listed code.
                Case Else
                    strMessage = "エラーが発生しました。（戻り値：" & plngReturnCode & "、該当メッセージなし）"
            End Select

            ' The log line is title, full-width colon, code, full-width colon, message and CRLF.
            ' It is written before the dialog, so it exists even when the dialog is suppressed.
            ' JvLinkDll is late-bound, so a Nothing JvLinkDll or a missing GsbSetTxtOut member
            ' surfaces as an exception caught below.
            JvLinkDll.GsbSetTxtOut(pstrTitle & "：" & plngReturnCode.ToString & "：" & strMessage & vbCrLf)

            ' The dialog repeats code and message but uses pstrTitle as its caption instead of
            ' putting it in the text.
            If exeFlg = True Then
                Call clsJvCommon.gMessageErrorShow(plngReturnCode.ToString & "：" & strMessage, pstrTitle)
            End If
        Catch ex As Exception
            ' Any exception, including one from logging, goes to the common exception handler and
            ' is not rethrown to the caller.
            Call clsJvCommon.gExceptionMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' JvLink 4.X0 チェック
    ''' </summary>
    Public Shared Function gfnCheckJvLinkVer4X0() As Boolean
        ' Starts False so that any version below the threshold reports False; a True result makes
        ' callers switch to N-suffixed ids and drop the 4X0 structures.
        gfnCheckJvLinkVer4X0 = False

        ' The comparison is late-bound because JvLinkDll is Object. For a four-character
        ' zero-padded version string, character order matches numeric order: "0480" < "0490" <=
        ' "0500".
        If JvLinkDll.JvLinkVersion >= "0490" Then
            gfnCheckJvLinkVer4X0 = True
        End If
    End Function

    ''' <summary>
    ''' 2.xxデータから3.X0用への変換処理
    ''' </summary>
    ''' <param name="strRecShubetu">レコード種別</param>
    ''' <param name="stcJvLink4X0Stluct">JvLink 4.X0 構造体</param>
    ''' <param name="strDivColumnNm">項目名(データ分割名)</param>
    Public Shared Sub gsbGetStluct4X0_RecShubetu(ByVal strRecShubetu As String, ByRef stcJvLink4X0Stluct As Object, ByRef strDivColumnNm As String) ' 項目名追加

        ' Both outputs are reset first, so an unknown or empty record id returns an empty column
        ' name and Nothing.
        strDivColumnNm = ""
        stcJvLink4X0Stluct = Nothing

        ' "Year" is set for race, payout, vote-count, odds, WIN5, mining, CK and schedule records.
        ' Case lines with no statement (JG, KS, CH, BN, RC, HC, HY, CS and the 0B11/0B14/0B16
        ' records) leave both outputs at their reset values.
        Select Case strRecShubetu
            Case RECID_TOKU_TK : strDivColumnNm = "Year"
            Case RECID_RACE_RA, RECID_DIFF_RA, RECID_DIFN_RA, RECID_TCOV_RA, RECID_TCVN_RA, RECID_RCOV_RA, RECID_RCVN_RA, RECID_0B12_RA, RECID_0B15_RA : strDivColumnNm = "Year"
            Case RECID_RACE_SE, RECID_DIFF_SE, RECID_DIFN_SE, RECID_TCOV_SE, RECID_TCVN_SE, RECID_RCOV_SE, RECID_RCVN_SE, RECID_0B12_SE, RECID_0B15_SE : strDivColumnNm = "Year"
            Case RECID_RACE_HR, RECID_0B12_HR, RECID_0B15_HR : strDivColumnNm = "Year"
            Case RECID_RACE_H1, RECID_0B20_H1 : strDivColumnNm = "Year"
            Case RECID_RACE_H6, RECID_0B20_H6 : strDivColumnNm = "Year"
            Case RECID_RACE_O1, RECID_0B30_O1, RECID_0B31_O1, RECID_0B41_O1 : strDivColumnNm = "Year"
            Case RECID_RACE_O2, RECID_0B30_O2, RECID_0B32_O2, RECID_0B42_O2 : strDivColumnNm = "Year"
            Case RECID_RACE_O3, RECID_0B30_O3, RECID_0B33_O3 : strDivColumnNm = "Year"
            Case RECID_RACE_O4, RECID_0B30_O4, RECID_0B34_O4 : strDivColumnNm = "Year"
            Case RECID_RACE_O5, RECID_0B30_O5, RECID_0B35_O5 : strDivColumnNm = "Year"
            Case RECID_RACE_O6, RECID_0B30_O6, RECID_0B36_O6 : strDivColumnNm = "Year"
            Case RECID_RACE_WF, RECID_0B51_WF : strDivColumnNm = "Year"
            Case RECID_RACE_JG ' 項目追加
            ' Only UM, BR, HN, SK, BT, CK and HS get a JVLink_Stluct_4X0 instance, and that
            ' instance survives only when the version check at the end is False.
            Case RECID_DIFF_UM, RECID_DIFN_UM, RECID_TCOV_UM, RECID_TCVN_UM, RECID_RCOV_UM, RECID_RCVN_UM : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_UM_UMA
            Case RECID_DIFF_KS, RECID_DIFN_KS, RECID_RCOV_KS, RECID_RCVN_KS
            Case RECID_DIFF_CH, RECID_DIFN_CH, RECID_TCOV_CH, RECID_TCVN_CH, RECID_RCOV_CH, RECID_RCVN_CH
            Case RECID_DIFF_BR, RECID_DIFN_BR, RECID_TCOV_BR, RECID_TCVN_BR, RECID_RCOV_BR, RECID_RCVN_BR : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_BR_BREEDER
            Case RECID_DIFF_BN, RECID_DIFN_BN, RECID_TCOV_BN, RECID_TCVN_BN, RECID_RCOV_BN, RECID_RCVN_BN
            Case RECID_DIFF_RC, RECID_DIFN_RC, RECID_TCOV_RC, RECID_TCVN_RC, RECID_RCOV_RC, RECID_RCVN_RC
            Case RECID_BLOD_HN, RECID_BLDN_HN : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_HN_HANSYOKU
            Case RECID_BLOD_SK, RECID_BLDN_SK : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_SK_SANKU
            Case RECID_BLOD_BT, RECID_BLDN_BT : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_BT_KEITO
            Case RECID_MING_DM, RECID_0B13_DM : strDivColumnNm = "Year"
            Case RECID_MING_TM, RECID_0B17_TM : strDivColumnNm = "Year"
            ' CK is the only record id that receives both a structure and the "Year" column name.
            Case RECID_SNAP_CK, RECID_SNPN_CK : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_CK_CHAKU : strDivColumnNm = "Year"
            Case RECID_SLOP_HC
            Case RECID_YSCH_YS : strDivColumnNm = "Year"
            Case RECID_HOSE_HS, RECID_HOSN_HS : stcJvLink4X0Stluct = New JVLink_Stluct_4X0.JV_HS_SALE
            Case RECID_HOYU_HY
            Case RECID_COMM_CS ' V1.4
            Case RECID_0B11_WH
            Case RECID_0B14_WE, RECID_0B16_WE
            Case RECID_0B14_AV, RECID_0B16_AV
            Case RECID_0B14_JC, RECID_0B16_JC
            Case RECID_0B14_TC, RECID_0B16_TC
            Case RECID_0B14_CC, RECID_0B16_CC
        End Select

        ' On a JV-Link at or above the version threshold the structure is discarded, and only the
        ' column name is returned. Example: a "UM" record yields a JV_UM_UMA instance on an older
        ' JV-Link and Nothing on a newer one, with strDivColumnNm empty in both cases.
        If gfnCheckJvLinkVer4X0() Then
            stcJvLink4X0Stluct = Nothing
        End If

    End Sub

    ''' <summary>
    ''' 2.xxデータから3.X0用への変換処理
    ''' </summary>
    Public Shared Function gfnConvDataShubetu4X0(ByVal stDataShubetu As String) As String

        ' Returns the input unchanged unless it is one of six old ids; example: "BLOD" becomes
        ' "BLDN", while "RACE" stays "RACE". The targets are not mapped again, so converting twice
        ' gives the same result, which matters because gfnUpdateDlInfo passes an already converted
        ' id into gsbGetLastDateDlInfo.
        gfnConvDataShubetu4X0 = stDataShubetu
        ' Each test compares against the original argument, so the six Ifs cannot chain one
        ' mapping into another.
        If stDataShubetu = DATAID_DIFF Then gfnConvDataShubetu4X0 = DATAID_DIFN
        If stDataShubetu = DATAID_BLOD Then gfnConvDataShubetu4X0 = DATAID_BLDN
        If stDataShubetu = DATAID_SNAP Then gfnConvDataShubetu4X0 = DATAID_SNPN
        If stDataShubetu = DATAID_HOSE Then gfnConvDataShubetu4X0 = DATAID_HOSN
        If stDataShubetu = DATAID_TCOV Then gfnConvDataShubetu4X0 = DATAID_TCVN
        If stDataShubetu = DATAID_RCOV Then gfnConvDataShubetu4X0 = DATAID_RCVN

    End Function

    ''' <summary>
    ''' DL用レース情報判定
    ''' </summary>
    ''' <param name="strRecShubetu">レコード種別</param>
    Public Shared Function gfnCheckRecShubetuRA(ByVal strRecShubetu As String) As Boolean

        ' True only for the string "RA"; every constant listed has that value, so another data id
        ' delivering RA records is covered without a new Case.
        gfnCheckRecShubetuRA = False

        Select Case strRecShubetu
            Case RECID_RACE_RA, RECID_DIFF_RA, RECID_DIFN_RA, RECID_TCOV_RA, RECID_TCVN_RA, RECID_RCOV_RA, RECID_RCVN_RA, RECID_0B12_RA, RECID_0B15_RA
                gfnCheckRecShubetuRA = True
            Case Else
                gfnCheckRecShubetuRA = False
        End Select

    End Function

    Public Shared Function gfnCheckRecShubetuHC(ByVal strRecShubetu As String) As Boolean

        ' True only for "HC", the record id that gfnDownLoadDataWrite sends to the separate HC
        ' handle, where it may be written with gfnDataWriteKyosei.
        gfnCheckRecShubetuHC = False

        Select Case strRecShubetu
            Case RECID_SLOP_HC
                gfnCheckRecShubetuHC = True
                Exit Function
            Case Else
                gfnCheckRecShubetuHC = False
        End Select

    End Function

    ' 速報系日付判定機能
    ' 戻り値：True=速報日付データ　False=速報日付データ以外
    Public Shared Function gfnCheckDataShubetuSokuhouDate(ByVal stDataShubetu As String) As Boolean

        ' True only for "0B14", "0B16" and "0B51". The test is on four-character data ids, not
        ' record ids, so passing "WE" or "WF" returns False.
        gfnCheckDataShubetuSokuhouDate = False

        Select Case stDataShubetu
            Case DATAID_0B14, DATAID_0B16, DATAID_0B51 : gfnCheckDataShubetuSokuhouDate = True
            Case Else : gfnCheckDataShubetuSokuhouDate = False
        End Select

    End Function

    ''' <summary>
    ''' DataSpaeを作成する。
    ''' </summary>
    ''' <param name="peDataShubetu">SetUpしたいデータにチェックがなされたチェックボックスオブジェクト</param>
    ''' <returns>String</returns>
    ''' <remarks>
    '''   2006/06/27 新規作成
    ''' </remarks>
    Public Shared Function gfnGetDataSpaceString(ByVal peDataShubetu As gstcDataShubetuId) As Object
        ' Appends each selected id with no separator, in the fixed order of the checks below
        ' rather than the order the flags were set. Example: eRACE and eTOKU on and all else off
        ' gives "TOKURACE"; all flags off gives an empty string. Old and N-suffixed ids are
        ' separate flags, so both appear if both are on.
        Dim rtnDataSpaceString As String = ""
        Try

            '特別登録情報
            If peDataShubetu.eTOKU = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_TOKU
            End If

            'レース情報
            If peDataShubetu.eRACE = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_RACE
            End If

            '差分データ
            If peDataShubetu.eDIFF = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_DIFF
            End If

            '血統データ
            If peDataShubetu.eBLOD = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_BLOD
            End If

            'マイニングデータ
            If peDataShubetu.eMING = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_MING
            End If

            '出走別着度数
            If peDataShubetu.eSNAP = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_SNAP
            End If

            '坂路調教
            If peDataShubetu.eSLOP = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_SLOP
            End If

            If peDataShubetu.eYSCH = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_YSCH
            End If

            If peDataShubetu.eHOSE = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_HOSE
            End If

            If peDataShubetu.eHOYU = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_HOYU
            End If
            ' V1.4
            If peDataShubetu.eCOMM = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_COMM
            End If

            If peDataShubetu.eTCOV = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_TCOV
            End If

            If peDataShubetu.eRCOV = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_RCOV
            End If

            ' セットアップデータ
            If peDataShubetu.eDIFN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_DIFN
            End If

            If peDataShubetu.eBLDN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_BLDN
            End If

            If peDataShubetu.eSNPN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_SNPN
            End If

            If peDataShubetu.eHOSN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_HOSN
            End If

            If peDataShubetu.eTCVN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_TCVN
            End If

            If peDataShubetu.eRCVN = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_RCVN
            End If

            ' JV-Link 4.1
            If peDataShubetu.e0B12 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B12
            End If

            If peDataShubetu.e0B15 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B15
            End If

            ' JV-Link 4.x0
            If peDataShubetu.e0B30 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B30
            End If

            If peDataShubetu.e0B31 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B31
            End If

            If peDataShubetu.e0B32 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B32
            End If

            If peDataShubetu.e0B33 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B33
            End If

            If peDataShubetu.e0B34 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B34
            End If

            If peDataShubetu.e0B35 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B35
            End If

            If peDataShubetu.e0B36 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B36
            End If

            If peDataShubetu.e0B20 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B20
            End If

            ' JV-Link 4.1
            If peDataShubetu.e0B11 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B11
            End If

            If peDataShubetu.e0B14 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B14
            End If

            If peDataShubetu.e0B16 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B16
            End If

            ' JV-Link 4.1
            If peDataShubetu.e0B13 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B13
            End If

            If peDataShubetu.e0B17 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B17
            End If

            ' JV-Link 4.x0
            If peDataShubetu.e0B41 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B41
            End If

            If peDataShubetu.e0B42 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B42
            End If

            If peDataShubetu.e0B51 = geReadKbn.ReadOn Then
                rtnDataSpaceString = rtnDataSpaceString & DATAID_0B51
            End If

            ' Although the function is declared As Object, the value returned is the String built
            ' above.
            Return rtnDataSpaceString

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' セットアップダイアログで指定された
    ''' レコードからデータベースの開始時間を取得する
    ''' 
    ''' 呼出元：Form_Load
    ''' </summary>
    ''' <param name="pintReadType">呼出し区分</param>
    ''' <param name="pstrDate">開始時間(戻り値）</param>
    Public Shared Sub gsbGetInitDate(ByVal pintReadType As geReadType, ByRef pstrDate As String)
        ' Starts from the current local time. Only ReadTypeNormal, ReadTypeThisWeek and
        ' ReadTypeSetUp assign pstrDate, so for any other read type the caller's value comes back
        ' unchanged.
        Dim writeDate As DateTime = Date.Now
        Try
            '通常データセットデータ区分の場合
            If pintReadType = geReadType.ReadTypeNormal Then
                ' Normal mode looks back one year. Year, month and day come from the shifted
                ' value, while hour, minute and second are read from the clock again, giving a
                ' 14-character yyyyMMddHHmmss string.
                writeDate = writeDate.AddYears(-1)
                pstrDate = writeDate.Year.ToString("0000") & writeDate.Month.ToString("00") & writeDate.Day.ToString("00") & Date.Now.Hour.ToString("00") & Date.Now.Minute.ToString("00") & Date.Now.Second.ToString("00")
                '当週データ区分の場合
            ElseIf pintReadType = geReadType.ReadTypeThisWeek Then
                ' This-week mode looks back 14 days and uses the same yyyyMMddHHmmss layout.
                writeDate = writeDate.AddDays(-14)
                pstrDate = writeDate.Year.ToString("0000") & writeDate.Month.ToString("00") & writeDate.Day.ToString("00") & Date.Now.Hour.ToString("00") & Date.Now.Minute.ToString("00") & Date.Now.Second.ToString("00")
                'セットアップ区分の場合
            ElseIf pintReadType = geReadType.ReadTypeSetUp Then
                ' Setup mode uses a fixed 14-character start value instead of the clock, so every
                ' setup request starts from the same point.
                pstrDate = "19860101000000"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DL/開始日付を取得する処理
    ''' </summary>
    ''' <param name="pintReadType">0:初期データ取得
    '''                            1:通常データセットアップ
    '''                            2:当週データセットアップ
    '''                            3:セットアップデータセットアップ
    ''' </param>
    ''' <param name="pstrDataShubetu">データ種別</param>
    ''' <param name="pstrDate">戻り値開始時間</param>
    ''' <param name="PstrFileName">戻り値ファイル名（ファイル区分時）</param>
    ''' <remarks>
    '''   2007/12/07 新規作成
    ''' </remarks>
    Public Shared Sub gsbGetLastDateDlInfo(ByVal pintReadType As geReadType, ByVal pstrDataShubetu As String, ByRef pstrDate As String, ByRef PstrFileName As String)

        ' Looks up the DL_INFO record whose SetupMode equals pintReadType and whose DataShubetu
        ' equals the converted id, then copies that mode's stored from-time into pstrDate.
        ' pstrDate is left as passed when no record is found or the stored field is blank.
        Dim stcSelectInfo() As BriraRen.BriraRen.SelectInfo = Nothing 'SelectInfo
        Dim stcDL_INFO As clsDL_INFO.DL_INFO = Nothing
        Dim strTmpBuff As String
        Dim stDataShubetu As String
        ' 854 characters is the whole DL_INFO record: 1 mode character + 4-character id + three
        ' groups of 14 + 14 + 255 (3 x 283 = 849), the layout gfnUpdateDlInfo writes.
        strTmpBuff = Space(854)
        stcDL_INFO = New clsDL_INFO.DL_INFO
        stDataShubetu = ""

        Try
            ' Cleared first, so the file name is empty unless a setup-mode record is found.
            PstrFileName = ""
            ' DL_INFO rows are stored under the converted id, so a query for "DIFF" reads the
            ' "DIFN" row.
            stDataShubetu = gfnConvDataShubetu4X0(pstrDataShubetu)

            '--他データ＝データ種別をキーにSelectしDlInfoテーブルレコード取得
            ReDim stcSelectInfo(1)
            ' The enum value is the SetupMode key; gfnUpdateDlInfo stores modes 1 to 3 as the
            ' first record character.
            stcSelectInfo(0) = clsTbCreate.GfnSetSelectFieldInfo("SetupMode", pintReadType)
            stcSelectInfo(1) = clsTbCreate.GfnSetSelectFieldInfo("DataShubetu", stDataShubetu)
            ' COMP_EQU with READ_FIRST takes the first record equal on both fields; on a miss
            ' DataSelect returns False and nothing below runs.
            If clsDbCreate.gBriraRen.DataSelect(clsDL_INFO.gstrTNM_DlInfo, 0, stcSelectInfo, strTmpBuff, BriraRen.BriraRen.COMPPARE.COMP_EQU, BriraRen.BriraRen.READMODE.READ_FIRST) = True Then

                'セットアップモードに格納されている値によってセットする値が異なる
                stcDL_INFO.SetData(strTmpBuff)
                ' The stored SetupMode picks which of the three groups is read. Since the select
                ' already filtered on SetupMode, only modes 1 to 3 reach a Case.
                Select Case stcDL_INFO.SetupMode
                    '通常データセットアップ
                    Case "1"
                        ' A blank stored time does not overwrite the caller's value, so any
                        ' default the caller placed in pstrDate survives.
                        If (stcDL_INFO.N_FromTime.Trim <> "") Then
                            pstrDate = stcDL_INFO.N_FromTime
                        End If
                        '当週データセットアップ
                    Case "2"
                        If (stcDL_INFO.W_FromTime.Trim <> "") Then
                            pstrDate = stcDL_INFO.W_FromTime
                        End If
                        'データセットアップデータセットアップ
                    Case "3"
                        If (stcDL_INFO.S_FromTime.Trim <> "") Then
                            pstrDate = stcDL_INFO.S_FromTime
                        End If
                        ' Only setup mode returns a file name, and it is returned even when blank,
                        ' unlike the from-time.
                        PstrFileName = stcDL_INFO.S_FileName
                End Select
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DLデータのDB格納を行う関数
    ''' </summary>
    ''' <param name="pintReadType">0:初期データ取得
    '''                            1:通常データセットアップ
    '''                            2:当週データセットアップ
    '''                            3:セットアップデータセットアップ
    ''' </param>
    ''' <param name="pstrDataShubetu">データ種別</param>
    ''' <param name="PstrFromDate">開始時間</param>
    ''' <param name="PstrFileName">ファイル名（ファイル区分時）</param>
    ''' <param name="PblnSetupCancelFlg">セットアップキャンセルフラグ</param>
    ''' <param name="PblnUpdateFlag">同一データは更新させない場合はFalse</param>
    ''' <remarks>
    '''   2007/12/07 新規作成
    ''' </remarks>
    Public Shared Function gfnUpdateDlInfo(ByVal pintReadType As geReadType, ByVal pstrDataShubetu As String, ByVal PstrFromDate As String, ByVal PstrLastFileTimeStamp As String, ByVal PstrFileName As String, ByRef PblnSetupCancelFlg As Boolean, Optional ByVal PblnUpdateFlag As Boolean = False) As Boolean

        ' Saves the from-time, last file timestamp and file name for one mode and data id as a
        ' fixed-width DL_INFO record. It skips the write when the stored record already covers
        ' PstrFromDate, or in setup mode when PblnSetupCancelFlg is False. Returns True when no
        ' write was needed or the write succeeded, and False for an unsupported read type or a
        ' failed write.
        Dim strTmpBuff As String = ""
        Dim strLastFileTimeStamp As String = ""
        Dim stDataId As String = ""
        Dim strLastFileName As String = ""

        Try
            ' Converted once here and written in every branch, so a "HOSE" request is stored under
            ' "HOSN".
            stDataId = gfnConvDataShubetu4X0(pstrDataShubetu)

            '前回取得したファイルのタイムスタンプを取得する
            Call gsbGetLastDateDlInfo(pintReadType, stDataId, strLastFileTimeStamp, strLastFileName)

            ' strLastFileTimeStamp receives the stored from-time of this mode, not the stored
            ' timestamp field, or stays empty when there is no record. Both values are
            ' 14-character yyyyMMddHHmmss strings, so string order is time order. PblnUpdateFlag
            ' True forces the write even when the stored time is not older.
            If (strLastFileTimeStamp.Trim <> "") And (pintReadType <> geReadType.ReadTypeSetUp) Then
                '今回取得したJvOpen開始時間と比較するための
                If (strLastFileTimeStamp >= PstrFromDate) And (PblnUpdateFlag = False) Then
                    ' Example: with stored and new from-times equal and PblnUpdateFlag False, True
                    ' is returned without writing; a new time one second later falls through to
                    ' the write.
                    Return True
                End If
            ElseIf (pintReadType = geReadType.ReadTypeSetUp) Then
                ' Setup mode ignores the stored time. It writes only when PblnSetupCancelFlg is
                ' True, and otherwise reports success without touching DL_INFO.
                If (PblnSetupCancelFlg = False) Then Return True
            End If

            'レコード種別によりセットするデータが異なる
            Select Case pintReadType
                Case geReadType.ReadTypeNormal   '通常データセットアップ
                    ' The mode character comes first, then the id, then three groups (from-time,
                    ' last file timestamp, file name) for normal, this-week and setup in that
                    ' order. Only the current mode's group is filled and the others are spaces, so
                    ' each row carries data for one mode.
                    strTmpBuff = strTmpBuff & "1"
                    strTmpBuff = strTmpBuff & stDataId
                    ' Each value is padded with spaces and cut back to its field width by the
                    ' JVLink_Stluct helpers. A longer value is therefore truncated rather than
                    ' shifting the fields after it.
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFromDate.ToString & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrLastFileTimeStamp & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFileName & Space(255)), 1, 255)
                    ' The blank this-week group followed by the blank setup group keeps the record
                    ' at 854 characters, the width gsbGetLastDateDlInfo reads back.
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)

                Case geReadType.ReadTypeThisWeek '当週データセットアップ
                    ' This-week row: blank normal group, filled middle group, blank setup group.
                    strTmpBuff = strTmpBuff & "2"
                    strTmpBuff = strTmpBuff & stDataId
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFromDate.ToString & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrLastFileTimeStamp & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFileName & Space(255)), 1, 255)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)

                Case geReadType.ReadTypeSetUp 'セットアップデータセットアップ
                    ' Setup row: the filled group is last, which is where gsbGetLastDateDlInfo
                    ' reads S_FromTime and S_FileName from.
                    strTmpBuff = strTmpBuff & "3"
                    strTmpBuff = strTmpBuff & stDataId
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(14)
                    strTmpBuff = strTmpBuff & Space(255)
                    ' Same pad-and-cut to 14, 14 and 255 as the other modes, so the setup row is
                    ' also 854 characters.
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFromDate.ToString & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrLastFileTimeStamp & Space(14)), 1, 14)
                    strTmpBuff = strTmpBuff & JVLink_Stluct.MidB2S(JVLink_Stluct.Str2Byte(PstrFileName & Space(255)), 1, 255)

                Case Else
                    ' ReadTypeInit, ReadTypeSokuhou, ReadTypeHanro and ReadTypeRealTime have no
                    ' DL_INFO layout, so no record is written for them.
                    Return False
            End Select

            'DLINFOにDBにアップデート
            If clsDbCreate.gBriraRen.DataWrite(clsDL_INFO.gstrTNM_DlInfo, strTmpBuff, True, "") = False Then
                ' The write above passes True as its third argument, the value gfnDataWrite uses
                ' only for its repeat write after an existing-record error. On failure, ErrCode
                ' and ErrMessage are logged before False is returned.
                JvLinkDll.GsbSetTxtOut("エラーコード：" & clsDbCreate.gBriraRen.ErrCode.ToString & vbCrLf)
                JvLinkDll.GsbSetTxtOut("エラーメッセージ：" & clsDbCreate.gBriraRen.ErrMessage.ToString & vbCrLf)
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' DataWrite関数実行（リアルタイム保存版）
    ''' </summary>
    ''' <param name="pBriraRen">書込み先DB</param>
    ''' <param name="pstrTableName">書込み先テーブル名</param>
    ''' <param name="pstrBuff">書込みデータ</param>
    ''' <param name="pstrDivColumnNm">項目名(データ分割名)</param>
    ''' <param name="PlngResult">戻り値</param>
    ''' <returns>実行処理結果</returns>
    ''' <remarks>
    '''   2006/06/27 新規作成
    ''' </remarks>
    Public Shared Function gfnDataWrite(ByRef pBriraRen As BriraRenDiv.BriraRenDiv, ByVal pstrTableName As String, ByVal pstrBuff As String, ByVal pstrDivColumnNm As String, ByRef PlngResult As Long) As Boolean

        Try
            ' The first write passes False as the third argument. Only on ERROR_DEF_INCORRECT, and
            ' only when mfnMakeDateCheck accepts the buffer, is the write repeated with True.
            ' PlngResult is set to -2 and False is returned when that second write fails, or when
            ' the first write fails with any other error code than an identical stored record.
            If pBriraRen.DataWrite(pstrTableName, pstrBuff, False, pstrDivColumnNm) = False Then
                ' An existing record is rewritten only when clsJvCommon.mfnMakeDateCheck returns
                ' True for this buffer; when it returns False the stored record is kept and the
                ' method still returns True.
                If pBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_FOUND Then
                    If clsJvCommon.mfnMakeDateCheck(pBriraRen, pstrBuff) = True Then
                        If pBriraRen.DataWrite(pstrTableName, pstrBuff, True, pstrDivColumnNm) = False Then
                            ' -2 marks a failed write for the caller. PlngResult is never assigned
                            ' on success, so callers then see whatever value they passed in.
                            PlngResult = -2
                            Call JvLinkDll.GsbSetTxtOut("エラーコード：" & pBriraRen.ErrCode.ToString & vbCrLf)
                            Call JvLinkDll.GsbSetTxtOut("エラーメッセージ：" & pBriraRen.ErrMessage.ToString & vbCrLf)
                            Return False
                        End If
                    End If
                ElseIf pBriraRen.ErrCode <> BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_SAME Then
                    PlngResult = -2
                    Call JvLinkDll.GsbSetTxtOut("エラーコード：" & pBriraRen.ErrCode.ToString & vbCrLf)
                    Call JvLinkDll.GsbSetTxtOut("エラーメッセージ：" & pBriraRen.ErrMessage.ToString & vbCrLf)
                    Return False
                End If
            End If

            ' Reached when the first write succeeds, when the data is identical to the stored
            ' record, when the date check declines a rewrite, or when the rewrite succeeds.
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' DataWrite関数実行(HC系用)
    ''' </summary>
    ''' <param name="pBriraRen">書込み先DB</param>
    ''' <param name="pstrTableName">書込み先テーブル名</param>
    ''' <param name="pstrBuff">書込みデータ</param>
    ''' <param name="pstrDivColumnNm">項目名(データ分割名)</param>
    ''' <param name="PlngResult">戻り値</param>
    ''' <returns>実行処理結果</returns>
    ''' <remarks>
    '''   2006/09/27 新規作成
    ''' </remarks>
    Public Shared Function gfnDataWriteKyosei(ByRef pBriraRen As BriraRenDiv.BriraRenDiv, ByVal pstrTableName As String, ByVal pstrBuff As String, ByVal pstrDivColumnNm As String, ByRef PlngResult As Long) As Boolean

        ' Writes in a single call with the third argument True, without the found/same error
        ' handling of gfnDataWrite; gfnDownLoadDataWrite uses it for HC records only when
        ' blnHcUpdate is True.
        Try
            If pBriraRen.DataWrite(pstrTableName, pstrBuff, True, pstrDivColumnNm) = False Then

                PlngResult = -2
                ' Unlike gfnDataWrite, only the error code is logged, not ErrMessage.
                Call JvLinkDll.GsbSetTxtOut("エラーコード：" & pBriraRen.ErrCode.ToString & vbCrLf)
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Option Header Read Flag チェック
    ''' </summary>
    Public Shared Function SetJvDataReadId(ByVal peJvDataReadDiv As geJvDataReadDiv, ByVal pintIndex As Integer, ByRef stcDataShubetu As gstcDataShubetuId) '返り値追加

        ' Sets one flag, chosen by the mode and the 1-based pintIndex, in the ByRef structure and
        ' returns the data-space string for all flags now on. Repeated calls for several indexes
        ' therefore accumulate, and the last return covers them all. An index outside a table
        ' changes nothing, and without an As clause the result is an Object holding a String.
        If peJvDataReadDiv = geJvDataReadDiv.JvDataNormal Or peJvDataReadDiv = geJvDataReadDiv.JvData4X0Normal Then

            ' Normal table: 1 TOKU, 2 DIFF/DIFN, 3 BLOD/BLDN, 4 HOYU, 5 COMM, 6 SNAP/SNPN, 7 YSCH,
            ' 8 HOSE/HOSN, 9 MING, 10 RACE.
            Select Case pintIndex

                Case 1 : stcDataShubetu.eTOKU = geReadKbn.ReadOn
                ' Example: JvDataNormal with index 2 on a JV-Link passing gfnCheckJvLinkVer4X0
                ' sets eDIFN and, with nothing else on, returns "DIFN". JvData4X0Normal with index
                ' 2 sets eDIFF and returns "DIFF" whatever the version.
                Case 2 : If peJvDataReadDiv = geJvDataReadDiv.JvDataNormal AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eDIFN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eDIFF = geReadKbn.ReadOn
                    End If
                Case 3 : If peJvDataReadDiv = geJvDataReadDiv.JvDataNormal AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eBLDN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eBLOD = geReadKbn.ReadOn
                    End If
                Case 4 : stcDataShubetu.eHOYU = geReadKbn.ReadOn
                Case 5 : stcDataShubetu.eCOMM = geReadKbn.ReadOn
                Case 6 : If peJvDataReadDiv = geJvDataReadDiv.JvDataNormal AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eSNPN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eSNAP = geReadKbn.ReadOn
                    End If
                Case 7 : stcDataShubetu.eYSCH = geReadKbn.ReadOn
                Case 8 : If peJvDataReadDiv = geJvDataReadDiv.JvDataNormal AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eHOSN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eHOSE = geReadKbn.ReadOn
                    End If
                Case 9 : stcDataShubetu.eMING = geReadKbn.ReadOn
                Case 10 : stcDataShubetu.eRACE = geReadKbn.ReadOn

            End Select
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataThisWeek Or peJvDataReadDiv = geJvDataReadDiv.JvData4X0ThisWeek Then
            ' This-week table: 1 TOKU, 2 TCOV/TCVN, 3 SNAP/SNPN, 4 RCOV/RCVN, 5 RACE.
            Select Case pintIndex

                Case 1 : stcDataShubetu.eTOKU = geReadKbn.ReadOn
                Case 2 : If peJvDataReadDiv = geJvDataReadDiv.JvDataThisWeek AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eTCVN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eTCOV = geReadKbn.ReadOn
                    End If
                Case 3 : If peJvDataReadDiv = geJvDataReadDiv.JvDataThisWeek AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eSNPN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eSNAP = geReadKbn.ReadOn
                    End If
                Case 4 : If peJvDataReadDiv = geJvDataReadDiv.JvDataThisWeek AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eRCVN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eRCOV = geReadKbn.ReadOn
                    End If
                Case 5 : stcDataShubetu.eRACE = geReadKbn.ReadOn
            End Select
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataSetUp Or peJvDataReadDiv = geJvDataReadDiv.JvData4X0SetUp Then
            ' Setup mode uses the same ten-entry table and version switch as normal mode.
            Select Case pintIndex

                Case 1 : stcDataShubetu.eTOKU = geReadKbn.ReadOn
                Case 2 : If peJvDataReadDiv = geJvDataReadDiv.JvDataSetUp AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eDIFN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eDIFF = geReadKbn.ReadOn
                    End If
                Case 3 : If peJvDataReadDiv = geJvDataReadDiv.JvDataSetUp AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eBLDN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eBLOD = geReadKbn.ReadOn
                    End If
                Case 4 : stcDataShubetu.eHOYU = geReadKbn.ReadOn
                Case 5 : stcDataShubetu.eCOMM = geReadKbn.ReadOn
                Case 6 : If peJvDataReadDiv = geJvDataReadDiv.JvDataSetUp AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eSNPN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eSNAP = geReadKbn.ReadOn
                    End If
                Case 7 : stcDataShubetu.eYSCH = geReadKbn.ReadOn
                Case 8 : If peJvDataReadDiv = geJvDataReadDiv.JvDataSetUp AndAlso gfnCheckJvLinkVer4X0() Then
                        stcDataShubetu.eHOSN = geReadKbn.ReadOn
                    Else
                        stcDataShubetu.eHOSE = geReadKbn.ReadOn
                    End If
                Case 9 : stcDataShubetu.eMING = geReadKbn.ReadOn
                Case 10 : stcDataShubetu.eRACE = geReadKbn.ReadOn
            End Select
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataHanro Then
            ' Hanro mode has a single entry: index 1 for SLOP.
            Select Case pintIndex
                Case 1 : stcDataShubetu.eSLOP = geReadKbn.ReadOn

            End Select
            'JVLink仕様書3.50以降
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataSokuhouDate Then
            ' Sokuhou-date table: 1 0B12, 2 0B15, 3 0B11, 4 0B14, 5 0B13, 6 0B17, 7 0B51. None of
            ' these ids has an N-suffixed alternative, so no version check is made.
            Select Case pintIndex

                Case 1 : stcDataShubetu.e0B12 = geReadKbn.ReadOn
                Case 2 : stcDataShubetu.e0B15 = geReadKbn.ReadOn
                Case 3 : stcDataShubetu.e0B11 = geReadKbn.ReadOn
                Case 4 : stcDataShubetu.e0B14 = geReadKbn.ReadOn
                Case 5 : stcDataShubetu.e0B13 = geReadKbn.ReadOn
                Case 6 : stcDataShubetu.e0B17 = geReadKbn.ReadOn
                Case 7 : stcDataShubetu.e0B51 = geReadKbn.ReadOn

            End Select
            'JVLink仕様書3.50以降
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataSokuhouRace Then
            ' Sokuhou-race table: 1 0B12, 2 0B15, 3 0B30, 4 0B20, 5 0B13, 6 0B17.
            Select Case pintIndex

                Case 1 : stcDataShubetu.e0B12 = geReadKbn.ReadOn
                Case 2 : stcDataShubetu.e0B15 = geReadKbn.ReadOn
                Case 3 : stcDataShubetu.e0B30 = geReadKbn.ReadOn
                Case 4 : stcDataShubetu.e0B20 = geReadKbn.ReadOn
                Case 5 : stcDataShubetu.e0B13 = geReadKbn.ReadOn
                Case 6 : stcDataShubetu.e0B17 = geReadKbn.ReadOn

            End Select
        ElseIf peJvDataReadDiv = geJvDataReadDiv.JvDataSokuhouOdds Then
            ' Odds mode has only index 1, for 0B30.
            Select Case pintIndex
                Case 1 : stcDataShubetu.e0B30 = geReadKbn.ReadOn

            End Select
        End If

        'Select文に渡すDataSpace文字が作成できたらここでリターンする。
        'リターンする文字が取得できた 2008.12.05
        Return gfnGetDataSpaceString(stcDataShubetu)

    End Function

    ''' <summary>
    ''' データ種別からテーブル名を取得し、失敗時のログメッセージを設定する。
    ''' </summary>
    ''' <param name="pstrRecShubetu">レコード種別ID</param>
    ''' <param name="strLogMesssage">ログメッセージ(参照型)</param>
    ''' <returns>テーブル名</returns>
    ''' <remarks>
    '''   2006/06/28 新規作成
    '''	2007/05/10 クラス名変更対応(JvData→クラス名)
    ''' </remarks>
    Public Shared Function gfnGetDbTableName(ByVal pstrRecShubetu As String, ByRef strLogMesssage As String) ' [2007/05/10]
        ' Starts from an empty name, so an id outside every Case returns "" (the Case Else also
        ' clears strLogMesssage). Declared without As, the result is an Object holding the String.
        gfnGetDbTableName = String.Empty
        ' Matching is on the two-character value, so every RA constant hits the race-detail case.
        ' Each Case returns the table-name constant of the matching record class and a failure
        ' text for the log.
        Select Case pstrRecShubetu

            '特別登録馬
            Case RECID_TOKU_TK ' [2007/05/10]
                gfnGetDbTableName = clsJV_TK_TOKUUMA.gstrTNM_JvTkTokuuma ' [2007/05/10]
                strLogMesssage = "特別登録馬データの登録に失敗しました。"

                'レース詳細系
            Case RECID_RACE_RA, RECID_DIFF_RA, RECID_DIFN_RA, RECID_TCOV_RA, RECID_TCVN_RA, RECID_RCOV_RA, RECID_RCVN_RA, RECID_0B12_RA, RECID_0B15_RA ' [2007/05/10]
                gfnGetDbTableName = clsJV_RA_RACE.gstrTNM_JvRaRace ' [2007/05/10]
                strLogMesssage = "レース詳細データの登録に失敗しました。"

            Case RECID_RACE_SE, RECID_DIFF_SE, RECID_DIFN_SE, RECID_TCOV_SE, RECID_TCVN_SE, RECID_RCOV_SE, RECID_RCVN_SE, RECID_0B12_SE, RECID_0B15_SE ' [2007/05/10]
                gfnGetDbTableName = clsJV_SE_RACE_UMA.gstrTNM_JvSeRaceUma ' [2007/05/10]
                strLogMesssage = "馬毎レース情報データの登録に失敗しました。"

            Case RECID_RACE_HR, RECID_0B12_HR, RECID_0B15_HR ' [2007/05/10]
                gfnGetDbTableName = clsJV_HR_PAY.gstrTNM_JvHrPay ' [2007/05/10]
                strLogMesssage = "払戻データの登録に失敗しました。"

            Case RECID_RACE_H1, RECID_0B20_H1 ' [2007/05/10]
                gfnGetDbTableName = clsJV_H1_HYOSU_ZENKAKE.gstrTNM_JvH1HyousuZenkake ' [2007/05/10]
                strLogMesssage = "票数1データの登録に失敗しました。"

            Case RECID_RACE_H6, RECID_0B20_H6 ' [2007/05/10]
                gfnGetDbTableName = clsJV_H6_HYOSU_SANRENTAN.gstrTNM_JvH6HyousuSanrentan ' [2007/05/10]
                strLogMesssage = "票数6(3連単)データの登録に失敗しました。"

            Case RECID_RACE_O1, RECID_0B30_O1, RECID_0B31_O1, RECID_0B41_O1 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O1_ODDS_TANFUKUWAKU.gstrTNM_JvO1OddsTanFukuWaku ' [2007/05/10]
                strLogMesssage = "オッズ1(単複枠)データの登録に失敗しました。"

            Case RECID_RACE_O2, RECID_0B30_O2, RECID_0B32_O2, RECID_0B42_O2 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O2_ODDS_UMAREN.gstrTNM_JvO2OddsUmaren ' [2007/05/10]
                strLogMesssage = "オッズ2(馬連)データの登録に失敗しました。"

            Case RECID_RACE_O3, RECID_0B30_O3, RECID_0B33_O3 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O3_ODDS_WIDE.gstrTNM_JvO3OddsWide ' [2007/05/10]
                strLogMesssage = "オッズ3(ワイド)データの登録に失敗しました。"

            Case RECID_RACE_O4, RECID_0B30_O4, RECID_0B34_O4 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O4_ODDS_UMATAN.gstrTNM_JvO4OddsUmatan ' [2007/05/10]
                strLogMesssage = "オッズ4(馬単)データの登録に失敗しました。"

            Case RECID_RACE_O5, RECID_0B30_O5, RECID_0B35_O5 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O5_ODDS_SANREN.gstrTNM_JvO5OddsSanren ' [2007/05/10]
                strLogMesssage = "オッズ5(3連複)データの登録に失敗しました。"

            Case RECID_RACE_O6, RECID_0B30_O6, RECID_0B36_O6 ' [2007/05/10]
                gfnGetDbTableName = clsJV_O6_ODDS_SANRENTAN.gstrTNM_JvO6OddsSanrentan ' [2007/05/10]
                strLogMesssage = "オッズ6(3連単)データの登録に失敗しました。"

            Case RECID_RACE_WF, RECID_0B51_WF ' [2007/05/10]
                gfnGetDbTableName = clsJV_WF_INFO.gstrTNM_JvWfInfo ' [2007/05/10]
                strLogMesssage = "重勝式(WIN5)データの登録に失敗しました。"

            Case RECID_RACE_JG ' 項目追加 ' [2007/05/10]
                gfnGetDbTableName = clsJV_JG_JOGAIBA.gstrTNM_JvJgJogaiba ' [2007/05/10]
                strLogMesssage = "競走馬除外情報データの登録に失敗しました。"

                'マスタ系
            Case RECID_DIFF_UM, RECID_DIFN_UM, RECID_TCOV_UM, RECID_TCVN_UM, RECID_RCOV_UM, RECID_RCVN_UM ' [2007/05/10]
                gfnGetDbTableName = clsJV_UM_UMA.gstrTNM_JvUmUma ' [2007/05/10]
                strLogMesssage = "競走馬マスタデータの登録に失敗しました。"

            Case RECID_DIFF_KS, RECID_DIFN_KS, RECID_RCOV_KS, RECID_RCVN_KS ' [2007/05/10]
                gfnGetDbTableName = clsJV_KS_KISYU.gstrTNM_JvKsKisyu ' [2007/05/10]
                strLogMesssage = "騎手マスタデータの登録に失敗しました。"

            Case RECID_DIFF_CH, RECID_DIFN_CH, RECID_TCOV_CH, RECID_TCVN_CH, RECID_RCOV_CH, RECID_RCVN_CH ' [2007/05/10]
                gfnGetDbTableName = clsJV_CH_CHOKYOSI.gstrTNM_JvChChokyosi ' [2007/05/10]
                strLogMesssage = "調教師マスタデータの登録に失敗しました。"

            Case RECID_DIFF_BR, RECID_DIFN_BR, RECID_TCOV_BR, RECID_TCVN_BR, RECID_RCOV_BR, RECID_RCVN_BR ' [2007/05/10]
                gfnGetDbTableName = clsJV_BR_BREEDER.gstrTNM_JvBrBreeder ' [2007/05/10]
                strLogMesssage = "生産者マスタデータの登録に失敗しました。"

            Case RECID_DIFF_BN, RECID_DIFN_BN, RECID_TCOV_BN, RECID_TCVN_BN, RECID_RCOV_BN, RECID_RCVN_BN ' [2007/05/10]
                gfnGetDbTableName = clsJV_BN_BANUSI.gstrTNM_JvBnBanusi ' [2007/05/10]
                strLogMesssage = "馬主マスタデータの登録に失敗しました。"

            Case RECID_DIFF_RC, RECID_DIFN_RC, RECID_TCOV_RC, RECID_TCVN_RC, RECID_RCOV_RC, RECID_RCVN_RC ' [2007/05/10]
                gfnGetDbTableName = clsJV_RC_RECORD.gstrTNM_JvRcRecord ' [2007/05/10]
                strLogMesssage = "レコードマスタデータの登録に失敗しました。"

            Case RECID_BLOD_HN, RECID_BLDN_HN ' [2007/05/10]
                gfnGetDbTableName = clsJV_HN_HANSYOKU.gstrTNM_JvHnHansyoku ' [2007/05/10]
                strLogMesssage = "繁殖馬マスタデータの登録に失敗しました。"

            Case RECID_BLOD_SK, RECID_BLDN_SK ' [2007/05/10]
                gfnGetDbTableName = clsJV_SK_SANKU.gstrTNM_JvSkSanku ' [2007/05/10]
                strLogMesssage = "産駒マスタデータの登録に失敗しました。"

            Case RECID_BLOD_BT, RECID_BLDN_BT ' [2007/05/10]
                gfnGetDbTableName = clsJV_BT_KEITO.gstrTNM_JvBtKeito ' [2007/05/10]
                strLogMesssage = "系統情報データの登録に失敗しました。"

                'マイニングデータ系
            Case RECID_MING_DM, RECID_0B13_DM ' [2007/05/10]
                gfnGetDbTableName = clsJV_DM_INFO.gstrTNM_JvDmInfo ' [2007/05/10]
                strLogMesssage = "タイム型データマイニング予想データの登録に失敗しました。"

            Case RECID_MING_TM, RECID_0B17_TM ' [2007/05/10]
                gfnGetDbTableName = clsJV_TM_INFO.gstrTNM_JvTmInfo ' [2007/05/10]
                strLogMesssage = "対戦型データマイニング予想データの登録に失敗しました。"

            Case RECID_SNAP_CK, RECID_SNPN_CK ' [2007/05/10]
                gfnGetDbTableName = clsJV_CK_CHAKU.gstrTNM_JvCkChaku ' [2007/05/10]
                strLogMesssage = "出走別着度数データの登録に失敗しました。"

            Case RECID_SLOP_HC
                gfnGetDbTableName = clsJV_HC_HANRO.gstrTNM_JvHcHanro ' [2007/05/10]
                strLogMesssage = "坂路調教データの登録に失敗しました。"

            Case RECID_YSCH_YS ' [2007/05/10]
                gfnGetDbTableName = clsJV_YS_SCHEDULE.gstrTNM_JvYsSchedule ' [2007/05/10]
                strLogMesssage = "開催スケジュールデータの登録に失敗しました。"

                'V1.1.2
            Case RECID_HOSE_HS, RECID_HOSN_HS ' [2007/05/10]
                gfnGetDbTableName = clsJV_HS_SALE.gstrTNM_JvHsSale ' [2007/05/10]
                strLogMesssage = "競走馬市場取引価格データの登録に失敗しました。"

                'V1.1.3
            Case RECID_HOYU_HY ' [2007/05/10]
                gfnGetDbTableName = clsJV_HY_BAMEIORIGIN.gstrTNM_JvHyBameiOrigin ' [2007/05/10]
                strLogMesssage = "馬名の意味由来データの登録に失敗しました。"

            Case RECID_COMM_CS ' V1.4
                gfnGetDbTableName = clsJV_CS_COURSE.gstrTNM_JvCsCourse ' [2007/05/10]
                strLogMesssage = "コース情報データの登録に失敗しました。"

            Case RECID_0B11_WH ' [2008/02/08]
                gfnGetDbTableName = clsJV_WH_BATAIJYU.gstrTNM_JvWhBataijyu ' [2007/05/10]
                strLogMesssage = "馬体重データの登録に失敗しました。"

            Case RECID_0B14_WE, RECID_0B16_WE ' [2008/02/08]
                gfnGetDbTableName = clsJV_WE_WEATHER.gstrTNM_JvWeWeather ' [2007/05/10]
                strLogMesssage = "天候馬場状態データの登録に失敗しました。"

            Case RECID_0B14_AV, RECID_0B16_AV ' [2008/02/08]
                gfnGetDbTableName = clsJV_AV_INFO.gstrTNM_JvAvInfo ' [2007/05/10]
                strLogMesssage = "出走取消・競走除外データの登録に失敗しました。"

            Case RECID_0B14_JC, RECID_0B16_JC ' [2008/02/08]
                gfnGetDbTableName = clsJV_JC_INFO.gstrTNM_JvJcInfo ' [2007/05/10]
                strLogMesssage = "騎手変更データの登録に失敗しました。"

            Case RECID_0B14_TC, RECID_0B16_TC ' [2008/02/08]
                gfnGetDbTableName = clsJV_TC_INFO.gstrTNM_JvTcInfo ' [2007/05/10]
                strLogMesssage = "発走時刻変更データの登録に失敗しました。"

            Case RECID_0B14_CC, RECID_0B16_CC ' [2008/02/08]
                gfnGetDbTableName = clsJV_CC_INFO.gstrTNM_JvCcInfo ' [2007/05/10]
                strLogMesssage = "コース変更データの登録に失敗しました。"

            ' Any other id, including an empty string, yields an empty table name and an empty log
            ' message, so the caller can test for "" before writing.
            Case Else
                gfnGetDbTableName = ""
                strLogMesssage = ""
        End Select
    End Function

    ''' <summary>
    ''' Adds one key row to an image table. SE and BN records use their trimmed colour field in the
    ''' fuku-image table; CS records use a composed course key in the course-image table. Returns
    ''' True for SE, BN and CS record ids and False for any other id.
    ''' </summary>
    Public Shared Function gfnWriteImageTableInfo(ByVal pstrRecShubetu As String, ByVal pstrDataBuff As String) As Boolean

        Dim blnImageFlg As Boolean = False
        Dim stcJV_BN_BANUSI As JVLink_Stluct.JV_BN_BANUSI
        Dim stcJV_CS_COURSE As JVLink_Stluct.JV_CS_COURSE
        Dim stcJV_SE_RACE_UMA As JVLink_Stluct.JV_SE_RACE_UMA
        Dim strTableName As String = String.Empty
        Dim strKeyValue As String = String.Empty

        ' All three structures are created up front, but only the one matching the record id is
        ' filled from the buffer.
        stcJV_SE_RACE_UMA = New JVLink_Stluct.JV_SE_RACE_UMA
        stcJV_BN_BANUSI = New JVLink_Stluct.JV_BN_BANUSI
        stcJV_CS_COURSE = New JVLink_Stluct.JV_CS_COURSE

        Select Case pstrRecShubetu
            Case RECID_RACE_SE, RECID_DIFF_SE, RECID_DIFN_SE, RECID_TCOV_SE, RECID_TCVN_SE, RECID_RCOV_SE, RECID_RCVN_SE, RECID_0B12_SE, RECID_0B15_SE

                ' SE and BN take the same path: parse with SetData, trim Fukusyoku, and fall back
                ' to NOIMAGE when it is blank, so every such record yields a non-empty key.
                stcJV_SE_RACE_UMA.SetData(pstrDataBuff)
                strTableName = clsFUKU_IMG.gstrTNM_FukuImg
                strKeyValue = stcJV_SE_RACE_UMA.Fukusyoku.Trim
                If strKeyValue.Trim = "" Then
                    strKeyValue = NOIMAGE
                End If

                blnImageFlg = True

            Case RECID_DIFF_BN, RECID_DIFN_BN, RECID_TCOV_BN, RECID_TCVN_BN, RECID_RCOV_BN, RECID_RCVN_BN

                stcJV_BN_BANUSI.SetData(pstrDataBuff)
                strTableName = clsFUKU_IMG.gstrTNM_FukuImg
                strKeyValue = stcJV_BN_BANUSI.Fukusyoku.Trim
                If strKeyValue.Trim = "" Then
                    strKeyValue = NOIMAGE
                End If

                blnImageFlg = True

            Case RECID_COMM_CS ' V1.4

                stcJV_CS_COURSE.SetData(pstrDataBuff)
                strTableName = clsCOURSE_IMG.gstrTNM_CourseImg
                strKeyValue = ""
                ' The course key is year 4 + month 2 + day 2 + JyoCD 2 + Kyori 4 + TrackCD 2 = 16
                ' characters, each part trimmed and left-padded with zeros; example: JyoCD "5"
                ' becomes "05" and Kyori "1600" stays "1600".
                strKeyValue = strKeyValue & Right("0000" & stcJV_CS_COURSE.KaishuDate.Year.Trim, 4)
                strKeyValue = strKeyValue & Right("00" & stcJV_CS_COURSE.KaishuDate.Month.Trim, 2)
                strKeyValue = strKeyValue & Right("00" & stcJV_CS_COURSE.KaishuDate.Day.Trim, 2)
                strKeyValue = strKeyValue & Right("00" & stcJV_CS_COURSE.JyoCD.Trim, 2)
                strKeyValue = strKeyValue & Right("0000" & stcJV_CS_COURSE.Kyori.Trim, 4)
                strKeyValue = strKeyValue & Right("00" & stcJV_CS_COURSE.TrackCD.Trim, 2)
                ' Zero padding turns a blank part into zeros, not an empty string, so this test
                ' passes for every parsed CS record.
                If strKeyValue.Trim <> "" Then
                    blnImageFlg = True
                End If

            ' Any other record id writes nothing and returns False.
            Case Else
                blnImageFlg = False
                strTableName = String.Empty
                strKeyValue = String.Empty
        End Select

        If blnImageFlg = True Then
            ' Keys are padded or cut to exactly 60 characters before writing, so a colour value
            ' longer than 60 loses its tail.
            strKeyValue = Left(strKeyValue.Trim & Space(60), 60)
            ' The third argument is False, the form gfnDataWrite uses for its first attempt. Both
            ' outcomes of the write lead to returning blnImageFlg, so the result says whether a
            ' key was built, not whether it was stored.
            If clsDbCreate.gBriraRenImage.DataWrite(strTableName, strKeyValue, False, "") = False Then
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_FOUND Then
                    Return blnImageFlg
                End If
            End If
        End If

        Return blnImageFlg

    End Function

    ''' <summary>
    ''' Routes one record buffer to one of four database handles by record id: RA records to
    ''' pBriraRenRA, SE to pBriraRenSE, HC to pBriraRenHC and all others to pBriraRen. Returns False
    ''' as soon as the chosen write fails, with PlngResult set by the write helper, and True
    ''' otherwise.
    ''' </summary>
    Public Shared Function gfnDownLoadDataWrite(ByVal pstrRecShubetu As String, ByVal pstrTableName As String, ByVal pstrBuff As String, ByVal pstrDivColumnNm As String, ByRef PlngResult As Long, ByRef pBriraRenRA As BriraRenDiv.BriraRenDiv, ByRef pBriraRenSE As BriraRenDiv.BriraRenDiv, ByRef pBriraRenHC As BriraRenDiv.BriraRenDiv, ByRef pBriraRen As BriraRenDiv.BriraRenDiv, Optional ByRef blnHcUpdate As Boolean = False) As Boolean

        Try

            '各レコード種別において使用するＤＢが異なる為
            Select Case pstrRecShubetu

                Case RECID_RACE_RA, RECID_DIFF_RA, RECID_DIFN_RA, RECID_TCOV_RA, RECID_TCVN_RA, _
                RECID_RCOV_RA, RECID_RCVN_RA, RECID_0B12_RA, RECID_0B15_RA

                    ' Matching is by value, so "RA" from any data id, including the 0B12 and 0B15
                    ' race reports, goes to the race handle.
                    If gfnDataWrite(pBriraRenRA, pstrTableName, pstrBuff, pstrDivColumnNm, PlngResult) = False Then
                        Return False
                    End If

                    'SE_RACE_UMAテーブルの場合
                Case RECID_RACE_SE, RECID_DIFF_SE, RECID_DIFN_SE, RECID_TCOV_SE, RECID_TCVN_SE, _
                RECID_RCOV_SE, RECID_RCVN_SE, RECID_0B12_SE, RECID_0B15_SE

                    ' Every "SE" record, whatever its data id, is written through pBriraRenSE.
                    If gfnDataWrite(pBriraRenSE, pstrTableName, pstrBuff, pstrDivColumnNm, PlngResult) = False Then
                        Return False
                    End If

                    'HC_HANROテーブルの場合
                Case RECID_SLOP_HC

                    ' blnHcUpdate True uses gfnDataWriteKyosei, a single write with the third
                    ' argument True; False uses the found/same handling of gfnDataWrite.
                    If blnHcUpdate = True Then

                        If gfnDataWriteKyosei(pBriraRenHC, pstrTableName, pstrBuff, pstrDivColumnNm, PlngResult) = False Then
                            Return False
                        End If

                    Else
                        '通常通りの処理
                        If gfnDataWrite(pBriraRenHC, pstrTableName, pstrBuff, pstrDivColumnNm, PlngResult) = False Then
                            Return False
                        End If
                    End If
                Case Else

                    ' pstrTableName and pstrDivColumnNm are passed through unchecked, so the
                    ' caller must supply the table that matches the record id.
                    If gfnDataWrite(pBriraRen, pstrTableName, pstrBuff, pstrDivColumnNm, PlngResult) = False Then
                        Return False
                    End If
            End Select

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
