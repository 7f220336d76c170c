Option Explicit On

''' <summary>
''' Structures handed to the 4.x table transfers (clsJvCommon.GfnJvTableTransfer_4X0) and to the
''' download of old-layout records (frmDllCommon.gsbGetStluct4X0_RecShubetu). Only UM, BR, HN,
''' SK, BT, CK and HS are converted: SetData takes the line in the old layout and GetConvData
''' gives it in the current one. The files give the old and current widths but not which fields
''' the current layout added, so the fields both layouts share keep their order and place, the
''' added width is left blank before the CRLF. The other kinds are moved as they are.
''' </summary>
Public Module JVLink_Stluct_4X0

    ''' <summary>Row widths of the old layout, passed as the transfer's data size.</summary>
    Public Enum fileKind_4X0
        JvCkChaku = 6870
        JvCsCourse = 6829
    End Enum

    '---------------------------------------------------------------------
    '   項目長(JV_O3_ODDS_WIDE, 2654 bytes)
    '---------------------------------------------------------------------
    Public Const PRIMARYKEY_NO As BriraRen.BriraRen.PRIMARY_KEY = BriraRen.BriraRen.PRIMARY_KEY.NOT_KEY
    Public Const PRIMARYKEY_YES As BriraRen.BriraRen.PRIMARY_KEY = BriraRen.BriraRen.PRIMARY_KEY.PRIMARY_KEY
    Public Const STRING_LEN As Integer = 2          'レコード種別
    Public Const KUBUN_LEN As Integer = 1           'データ区分
    Public Const DATE_LEN As Integer = 8            '年月日
    Public Const STRING_YAER_LEN As Integer = 4     '開催年
    Public Const STRING_DAY_LEN As Integer = 4      '開催月日
    Public Const JYOCD_LEN As Integer = 2           '競馬場コード
    Public Const KAIJI_LEN As Integer = 2           '開催回次
    Public Const NICHIJI_LEN As Integer = 2         '開催日次
    Public Const RACENUM_LEN As Integer = 2         '競走番号・頭数
    Public Const FLAG_LEN As Integer = 1            '発売フラグ
    Public Const KUMI_LEN_WIDEHYO As Integer = 4    '組番
    Public Const WIDEHYO_LEN As Integer = 5         'オッズ
    Public Const SEISUU_LEN As Integer = 11         '票数合計
    Public Const CRLF_LEN As Integer = 2            'レコード区切り

    ''' <summary>
    ''' The part every structure here shares: the record line as read in the old layout.
    ''' </summary>
    Public Structure JV_Common_Struct
        Public OldData As String
        ''' <summary>
        ''' The old line without its CRLF, up to lngOldSize - 2 bytes, blank-filled to
        ''' lngNewSize - 2 bytes, then CRLF.
        ''' </summary>
        Public Function GetConvData(ByVal lngOldSize As Integer, ByVal lngNewSize As Integer) As String
            Dim bytOld() As Byte = Str2Byte(OldData.TrimEnd(ControlChars.Cr, ControlChars.Lf))
            Dim lngShare As Integer = Math.Min(Math.Min(lngOldSize, lngNewSize) - CRLF_LEN, bytOld.Length)
            Return MidB2S(bytOld, 1, lngShare) & Space(lngNewSize - CRLF_LEN - lngShare) & vbCrLf
        End Function
    End Structure

    '---------------------------------------------------------------------
    '   変換するレコード(旧レイアウト → 現レイアウト)
    '---------------------------------------------------------------------
    Public Structure JV_BR_BREEDER
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(537, 545)
        End Function
    End Structure

    Public Structure JV_BT_KEITO
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(6887, 6889)
        End Function
    End Structure

    Public Structure JV_CK_CHAKU
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(fileKind_4X0.JvCkChaku, 6870)
        End Function
    End Structure

    Public Structure JV_HN_HANSYOKU
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(245, 251)
        End Function
    End Structure

    Public Structure JV_HS_SALE
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(196, 200)
        End Function
    End Structure

    Public Structure JV_SK_SANKU
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(178, 208)
        End Function
    End Structure

    Public Structure JV_UM_UMA
        Public Common As JV_Common_Struct
        Public Sub SetData(ByVal strBuff As String)
            Common.OldData = strBuff
        End Sub
        Public Function GetConvData() As String
            Return Common.GetConvData(1577, 1609)
        End Function
    End Structure

    '---------------------------------------------------------------------
    '   変換しないレコード(convertFlag=Falseで行をそのまま移す)
    '---------------------------------------------------------------------
    Public Structure JV_AV_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_BN_BANUSI
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_CC_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_CH_CHOKYOSI
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_CS_COURSE
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_DM_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_H1_HYOSU_ZENKAKE
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_H6_HYOSU_SANRENTAN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_HC_HANRO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_HR_PAY
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_HY_BAMEIORIGIN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_JC_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_JG_JOGAIBA
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_KS_KISYU
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O1_ODDS_TANFUKUWAKU
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O2_ODDS_UMAREN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O3_ODDS_WIDE
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O4_ODDS_UMATAN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O5_ODDS_SANREN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_O6_ODDS_SANRENTAN
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_RA_RACE
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_RC_RECORD
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_SE_RACE_UMA
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_TC_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_TK_TOKUUMA
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_TM_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_WE_WEATHER
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_WF_INFO
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_WH_BATAIJYU
        Public Common As JV_Common_Struct
    End Structure

    Public Structure JV_YS_SCHEDULE
        Public Common As JV_Common_Struct
    End Structure
End Module
