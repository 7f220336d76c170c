Option Explicit On

Imports BriraRen
Imports BriraRenDiv

''' <summary>
''' Builds and maintains the table for the O2 odds records. GfnOdds2Table creates it when missing.
''' GfnOdds2TableUpdate_4X0 moves the current table aside and recreates it.
''' GfnOdds2TableTransfer_4X0 copies rows from the moved-aside table into the new one. All members
''' are Shared, and the class keeps no state other than the two table names.
''' </summary>
Public Class clsJV_O2_ODDS_UMAREN

    ''' <summary>
    ''' Name of the live table. All three public functions use it, so renaming it here renames the
    ''' target of create, update and transfer together.
    ''' </summary>
    Public Shared gstrTNM_JvO2OddsUmaren As String = "JV_O2_ODDS_UMAREN"
    ''' <summary>
    ''' Name the live table is moved to by GfnOdds2TableUpdate_4X0. GfnOdds2TableTransfer_4X0 then
    ''' reads from it, so both functions must agree on this value.
    ''' </summary>
    Public Shared gstrTNM_BkupJvO2OddsUmaren As String = "JV4X0_O2_ODDS_UMAREN"

    ''' <summary>
    ''' Creates the live table from MfnGetFields when it does not exist. Returns True when the table
    ''' was created or already existed, and False for any other TableCreate failure. Exceptions are
    ''' not turned into False; they reach the caller.
    ''' </summary>
    Public Shared Function GfnOdds2Table() As Boolean
        ' Left as Nothing until MfnGetFields fills it. That call is the first step inside Try, so
        ' a failure there is rethrown rather than returned as False.
        Dim strDinf() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' Nothing runs before or after this Try, so every return value comes from inside it. The
        ' field list is rebuilt on every call, even when the table already exists and TableCreate
        ' then reports ERR_TABLE_EXIST.
        Try
#Disable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Disable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
            '------------------------------------------------------------
            'テーブル構造を定義する
            strDinf = MfnGetFields()

            '------------------------------------------------------------
            'データテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO2OddsUmaren, strDinf) = False Then
                ' An existing table counts as success, so this function can run every time without
                ' failing once the table is there. The existing table's columns are not compared
                ' with MfnGetFields, so a table with an older layout is left as it is.
                If clsDbCreate.gBriraRen.ErrCode = BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST Then
                    ' Example: a first call creates the table and returns True from the final
                    ' Return. A second call sees TableCreate return False with ErrCode
                    ' ERR_TABLE_EXIST, and it also returns True. So the result does not tell a
                    ' caller which of the two cases happened. ErrCode is read from the shared
                    ' gBriraRen object straight after TableCreate, with no other call in this
                    ' method between them.
                    Return True

                Else
                    ' Every other TableCreate failure becomes False. The specific cause is not
                    ' returned; only the ErrCode checked above is examined here.
                    Return False

                End If
            End If

            ' Reached only when TableCreate returned True, meaning a new, empty table was made.
            Return True

#Enable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Enable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
        Catch ex As Exception
            ' The exception is rethrown, not swallowed. A caller that checks only the Boolean
            ' result still has to handle exceptions from this function.
            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' 主キーの設定とフィールド定義を行う(03-03データ予定版)
    ''' </summary>
    Private Shared Function MfnGetFields() As BriraRen.BriraRen.DataFieldInfo()
        ' Column list returned to callers. Its order is the column order given to TableCreate.
        Dim strDinf() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' MfnGetFields takes no arguments and reads no state of this class, so every call builds
        ' the same 477 entries in the same order. ReDim without Preserve allocates a new array
        ' each time, so each call returns its own array rather than one shared between
        ' GfnOdds2Table and GfnOdds2TableUpdate_4X0.
        Try
#Disable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Disable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
            '------------------------------------------------------------
            'フィールド構造を定義する
            Dim intIdx As Integer = 0
            ' ReDim with an upper bound of 476 gives 477 slots, indexed 0 to 476, and every slot
            ' is filled. That is 16 header fields, plus 153 groups of 3, plus 2 trailing fields:
            ' 16 + 459 + 2 = 477. Adding a field without raising this bound throws
            ' IndexOutOfRangeException at the new assignment. Removing one leaves a trailing
            ' Nothing entry in the array handed to TableCreate.
            ReDim strDinf(476)

            ' Each assignment writes slot intIdx and the next line advances it. The index is never
            ' computed any other way, so a missing increment makes the next field overwrite this
            ' one.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("RecordSpec", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' RecordSpec went into slot 0 with width 2, so the running width is 2 and intIdx now
            ' moves to 1.
            intIdx = intIdx + 1
            ' DataKubun fills slot 1 with width 1, which brings the running width to 3.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("DataKubun", 1, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' MakeDate fills slot 2 with width 8. The running width becomes 11, and the six key
            ' columns start right after it.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("MakeDate", 8, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' intIdx becomes 3, the slot that Year takes next.
            intIdx = intIdx + 1
            ' Year is the first of the six key columns: Year, MonthDay, JyoCD, Kaiji, Nichiji and
            ' RaceNum. Their widths are 4 + 4 + 2 + 2 + 2 + 2 = 16. GfnOdds2TableTransfer_4X0
            ' selects the same six names, so a change to the key has to be made in both places.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Year", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            ' Year sits in slot 3 and covers the widths from 11 to 15. intIdx now moves to 4 for
            ' MonthDay.
            intIdx = intIdx + 1
            ' MonthDay fills slot 4 and covers the widths from 15 to 19.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("MonthDay", 4, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            intIdx = intIdx + 1
            ' JyoCD fills slot 5, covering the widths from 19 to 21.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("JyoCD", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            intIdx = intIdx + 1
            ' Kaiji fills slot 6, covering the widths from 21 to 23.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kaiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            intIdx = intIdx + 1
            ' Nichiji fills slot 7, covering the widths from 23 to 25.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Nichiji", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            intIdx = intIdx + 1
            ' RaceNum is the sixth and last PRIMARY column, in slot 8, covering 25 to 27. The key
            ' columns therefore sit side by side in slots 3 to 8, and no later slot is marked
            ' PRIMARY.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("RaceNum", 2, BriraRen.BriraRen.PRIMARY_KEY.PRIMARY)
            ' intIdx becomes 9, the first slot after the key columns.
            intIdx = intIdx + 1
            ' Month, Day, Hour and Minute are not part of the key. Two records for the same Year,
            ' MonthDay, JyoCD, Kaiji, Nichiji and RaceNum that differ only in these fields
            ' therefore share one key.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Month", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Month went into slot 9 and brought the running width to 29. intIdx moves to 10 for
            ' Day.
            intIdx = intIdx + 1
            ' Day fills slot 10, covering the widths from 29 to 31.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Day", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Hour fills slot 11, covering the widths from 31 to 33.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Hour", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Minute fills slot 12, covering the widths from 33 to 35.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Minute", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' intIdx becomes 13, the slot for TorokuTosu.
            intIdx = intIdx + 1
            ' TorokuTosu and SyussoTosu are both 2 wide and both outside the key.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("TorokuTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' TorokuTosu took slot 13, covering 35 to 37. intIdx moves to 14.
            intIdx = intIdx + 1
            ' SyussoTosu fills slot 14, covering 37 to 39. That leaves slot 15 for UmarenFlag, the
            ' last character of the 40-wide header.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("SyussoTosu", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' UmarenFlag is the last header field. The header widths add up to 40: 2 + 1 + 8 + 4 +
            ' 4 for the first five, ten fields of width 2 for 20 more, then this 1.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("UmarenFlag", 1, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' After this increment intIdx is 16, the slot for Kumi1. The Kumi, Odds and Ninki
            ' groups start there.
            intIdx = intIdx + 1
            '------------------------------------------------------------
            'ここから下に1つ目のデータ(03-03がデータなしの場合でも配列は必要)
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi1", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Kumi1 went into slot 16, Odds1 goes into 17 and Ninki1 into 18. Group n always
            ' occupies slots 16 + 3 × (n − 1) through 18 + 3 × (n − 1).
            intIdx = intIdx + 1
            ' Each group is Kumi (width 4), Odds (width 6) and Ninki (width 3), 13 in total.
            ' Counting widths in declaration order, group n begins after 40 + 13 × (n − 1)
            ' characters, so group 1 begins after 40.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds1", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Odds1 took slot 17 and covers the widths from 44 to 50. intIdx moves to 18 for
            ' Ninki1.
            intIdx = intIdx + 1
            ' Ninki1 fills slot 18 with width 3, which ends group 1 at a running width of 53.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki1", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' intIdx becomes 19, the first slot of group 2.
            intIdx = intIdx + 1
            ' Group 2 fills slots 19 to 21 (3 × 2 + 13 to 3 × 2 + 15). By width it starts after 53
            ' characters (13 × 2 + 27) and ends at 66.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi2", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds2", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki2", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 3 fills slots 22 to 24. By width it starts after 66 characters and ends at 79.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi3", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds3", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki3", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 4 fills slots 25 to 27. By width it starts after 79 characters and ends at 92.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi4", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds4", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki4", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 5 fills slots 28 to 30. By width it starts after 92 characters and ends at
            ' 105.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi5", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds5", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki5", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 6 fills slots 31 to 33. By width it starts after 105 characters and ends at
            ' 118.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi6", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds6", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki6", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 7 fills slots 34 to 36. By width it starts after 118 characters and ends at
            ' 131.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi7", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds7", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki7", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 8 fills slots 37 to 39. By width it starts after 131 characters and ends at
            ' 144.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi8", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds8", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki8", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 9 fills slots 40 to 42. By width it starts after 144 characters and ends at
            ' 157.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi9", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds9", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki9", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 10 fills slots 43 to 45. By width it starts after 157 characters and ends at
            ' 170. The number in each field name is typed out by hand and is not derived from
            ' intIdx, so the slot numbers depend only on call order, whatever the suffix says.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi10", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds10", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki10", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 11 fills slots 46 to 48. By width it starts after 170 characters and ends at
            ' 183.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi11", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds11", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki11", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 12 fills slots 49 to 51. By width it starts after 183 characters and ends at
            ' 196.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi12", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds12", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki12", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 13 fills slots 52 to 54. By width it starts after 196 characters and ends at
            ' 209.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi13", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds13", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki13", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 14 fills slots 55 to 57. By width it starts after 209 characters and ends at
            ' 222.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi14", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds14", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki14", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 15 fills slots 58 to 60. By width it starts after 222 characters and ends at
            ' 235.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi15", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds15", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki15", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 16 fills slots 61 to 63. By width it starts after 235 characters and ends at
            ' 248.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi16", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds16", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki16", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 17 fills slots 64 to 66. By width it starts after 248 characters and ends at
            ' 261.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi17", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds17", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki17", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 18 fills slots 67 to 69. By width it starts after 261 characters and ends at
            ' 274.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi18", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds18", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki18", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 19 fills slots 70 to 72. By width it starts after 274 characters and ends at
            ' 287.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi19", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds19", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki19", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 20 fills slots 73 to 75. By width it starts after 287 characters and ends at
            ' 300. These figures follow only from call order, so moving any earlier field shifts
            ' every slot and offset after it.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi20", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds20", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki20", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 21 fills slots 76 to 78. By width it starts after 300 characters and ends at
            ' 313.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi21", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds21", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki21", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 22 fills slots 79 to 81. By width it starts after 313 characters and ends at
            ' 326.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi22", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds22", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki22", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 23 fills slots 82 to 84. By width it starts after 326 characters and ends at
            ' 339.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi23", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds23", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki23", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 24 fills slots 85 to 87. By width it starts after 339 characters and ends at
            ' 352.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi24", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds24", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki24", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 25 fills slots 88 to 90. The 24 earlier groups account for 72 slots and 312
            ' characters, so 16 + 72 = 88 and 40 + 312 = 352, and the group ends at 365.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi25", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds25", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki25", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 26 fills slots 91 to 93. By width it starts after 365 characters and ends at
            ' 378.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi26", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds26", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki26", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 27 fills slots 94 to 96. By width it starts after 378 characters and ends at
            ' 391.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi27", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds27", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki27", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 28 fills slots 97 to 99. By width it starts after 391 characters and ends at
            ' 404.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi28", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds28", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki28", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 29 fills slots 100 to 102. By width it starts after 404 characters and ends at
            ' 417.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi29", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds29", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki29", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 30 fills slots 103 to 105. By width it starts after 417 characters and ends at
            ' 430. Widths 4, 6 and 3 are literals repeated in every group. Changing one group's
            ' width therefore shifts the offsets of all later groups, but not their slots.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi30", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds30", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki30", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 31 fills slots 106 to 108. By width it starts after 430 characters and ends at
            ' 443.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi31", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds31", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki31", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 32 fills slots 109 to 111. By width it starts after 443 characters and ends at
            ' 456.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi32", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds32", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki32", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 33 fills slots 112 to 114. By width it starts after 456 characters and ends at
            ' 469.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi33", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds33", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki33", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 34 fills slots 115 to 117. By width it starts after 469 characters and ends at
            ' 482.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi34", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds34", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki34", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 35 fills slots 118 to 120. By width it starts after 482 characters and ends at
            ' 495.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi35", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds35", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki35", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 36 fills slots 121 to 123. By width it starts after 495 characters and ends at
            ' 508.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi36", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds36", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki36", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 37 fills slots 124 to 126. By width it starts after 508 characters and ends at
            ' 521.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi37", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds37", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki37", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 38 fills slots 127 to 129. By width it starts after 521 characters and ends at
            ' 534.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi38", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds38", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki38", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 39 fills slots 130 to 132. By width it starts after 534 characters and ends at
            ' 547.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi39", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds39", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki39", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 40 fills slots 133 to 135. By width it starts after 547 characters and ends at
            ' 560. All three fields of every group are UN_PRIMARY, so the key stays at the six
            ' header columns.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi40", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds40", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki40", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 41 fills slots 136 to 138. By width it starts after 560 characters and ends at
            ' 573.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi41", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds41", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki41", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 42 fills slots 139 to 141. By width it starts after 573 characters and ends at
            ' 586.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi42", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds42", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki42", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 43 fills slots 142 to 144. By width it starts after 586 characters and ends at
            ' 599.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi43", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds43", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki43", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 44 fills slots 145 to 147. By width it starts after 599 characters and ends at
            ' 612.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi44", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds44", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki44", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 45 fills slots 148 to 150. By width it starts after 612 characters and ends at
            ' 625.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi45", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds45", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki45", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 46 fills slots 151 to 153. By width it starts after 625 characters and ends at
            ' 638.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi46", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds46", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki46", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 47 fills slots 154 to 156. By width it starts after 638 characters and ends at
            ' 651.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi47", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds47", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki47", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 48 fills slots 157 to 159. By width it starts after 651 characters and ends at
            ' 664.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi48", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds48", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki48", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 49 fills slots 160 to 162. By width it starts after 664 characters and ends at
            ' 677.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi49", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds49", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki49", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Kumi50 lands in slot 16 + 3 × 49 = 163. By width it begins after 40 + 13 × 49 = 677
            ' characters.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi50", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Kumi50 covers the widths from 677 to 681. intIdx moves to 164 for Odds50.
            intIdx = intIdx + 1
            ' Odds50 takes slot 164, covering the widths from 681 to 687.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds50", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Ninki50 takes slot 165, covering 687 to 690, and ends group 50. At this point 166
            ' slots are filled: 16 for the header plus 50 × 3 for the groups.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki50", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 51 fills slots 166 to 168. By width it starts after 690 characters and ends at
            ' 703.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi51", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds51", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki51", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 52 fills slots 169 to 171. By width it starts after 703 characters and ends at
            ' 716.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi52", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds52", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki52", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 53 fills slots 172 to 174. By width it starts after 716 characters and ends at
            ' 729.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi53", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds53", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki53", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 54 fills slots 175 to 177. By width it starts after 729 characters and ends at
            ' 742.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi54", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds54", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki54", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 55 fills slots 178 to 180. By width it starts after 742 characters and ends at
            ' 755.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi55", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds55", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki55", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 56 fills slots 181 to 183. By width it starts after 755 characters and ends at
            ' 768.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi56", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds56", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki56", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 57 fills slots 184 to 186. By width it starts after 768 characters and ends at
            ' 781.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi57", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds57", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki57", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 58 fills slots 187 to 189. By width it starts after 781 characters and ends at
            ' 794.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi58", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds58", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki58", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 59 fills slots 190 to 192. By width it starts after 794 characters and ends at
            ' 807.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi59", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds59", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki59", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 60 fills slots 193 to 195. The 59 groups before it take 177 slots and 767
            ' characters, so it starts after 40 + 767 = 807 characters and ends at 820.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi60", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds60", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki60", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 61 fills slots 196 to 198. By width it starts after 820 characters and ends at
            ' 833.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi61", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds61", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki61", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 62 fills slots 199 to 201. By width it starts after 833 characters and ends at
            ' 846.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi62", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds62", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki62", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 63 fills slots 202 to 204. By width it starts after 846 characters and ends at
            ' 859.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi63", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds63", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki63", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 64 fills slots 205 to 207. By width it starts after 859 characters and ends at
            ' 872.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi64", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds64", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki64", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 65 fills slots 208 to 210. By width it starts after 872 characters and ends at
            ' 885.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi65", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds65", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki65", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 66 fills slots 211 to 213. By width it starts after 885 characters and ends at
            ' 898.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi66", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds66", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki66", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 67 fills slots 214 to 216. By width it starts after 898 characters and ends at
            ' 911.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi67", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds67", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki67", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 68 fills slots 217 to 219. By width it starts after 911 characters and ends at
            ' 924.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi68", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds68", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki68", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 69 fills slots 220 to 222. By width it starts after 924 characters and ends at
            ' 937.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi69", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds69", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki69", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 70 fills slots 223 to 225. By width it starts after 937 characters and ends at
            ' 950.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi70", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds70", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki70", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 71 fills slots 226 to 228. By width it starts after 950 characters and ends at
            ' 963.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi71", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds71", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki71", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 72 fills slots 229 to 231. By width it starts after 963 characters and ends at
            ' 976.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi72", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds72", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki72", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 73 fills slots 232 to 234. By width it starts after 976 characters and ends at
            ' 989.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi73", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds73", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki73", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 74 fills slots 235 to 237. By width it starts after 989 characters and ends at
            ' 1002.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi74", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds74", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki74", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 75 fills slots 238 to 240. By width it starts after 1002 characters and ends
            ' at 1015.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi75", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds75", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki75", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 76 fills slots 241 to 243. By width it starts after 1015 characters and ends
            ' at 1028.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi76", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds76", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki76", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 77 is the middle group, with 76 groups before it and 76 after. It fills slots
            ' 244 to 246, starts after 1028 characters and ends at 1041.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi77", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds77", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki77", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 78 fills slots 247 to 249. By width it starts after 1041 characters and ends
            ' at 1054.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi78", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds78", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki78", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 79 fills slots 250 to 252. By width it starts after 1054 characters and ends
            ' at 1067.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi79", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds79", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki79", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 80 fills slots 253 to 255. By width it starts after 1067 characters and ends
            ' at 1080.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi80", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds80", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki80", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 81 fills slots 256 to 258. By width it starts after 1080 characters and ends
            ' at 1093.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi81", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds81", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki81", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 82 fills slots 259 to 261. By width it starts after 1093 characters and ends
            ' at 1106.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi82", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds82", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki82", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 83 fills slots 262 to 264. By width it starts after 1106 characters and ends
            ' at 1119.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi83", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds83", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki83", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 84 fills slots 265 to 267. By width it starts after 1119 characters and ends
            ' at 1132.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi84", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds84", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki84", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 85 fills slots 268 to 270. By width it starts after 1132 characters and ends
            ' at 1145.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi85", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds85", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki85", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 86 fills slots 271 to 273. By width it starts after 1145 characters and ends
            ' at 1158.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi86", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds86", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki86", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 87 fills slots 274 to 276. By width it starts after 1158 characters and ends
            ' at 1171.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi87", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds87", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki87", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 88 fills slots 277 to 279. By width it starts after 1171 characters and ends
            ' at 1184.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi88", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds88", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki88", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 89 fills slots 280 to 282. By width it starts after 1184 characters and ends
            ' at 1197.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi89", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds89", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki89", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 90 fills slots 283 to 285. By width it starts after 1197 characters and ends
            ' at 1210.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi90", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds90", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki90", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 91 fills slots 286 to 288. By width it starts after 1210 characters and ends
            ' at 1223.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi91", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds91", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki91", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 92 fills slots 289 to 291. By width it starts after 1223 characters and ends
            ' at 1236.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi92", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds92", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki92", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 93 fills slots 292 to 294. By width it starts after 1236 characters and ends
            ' at 1249.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi93", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds93", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki93", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 94 fills slots 295 to 297. By width it starts after 1249 characters and ends
            ' at 1262.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi94", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds94", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki94", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 95 fills slots 298 to 300. By width it starts after 1262 characters and ends
            ' at 1275.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi95", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds95", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki95", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 96 fills slots 301 to 303. By width it starts after 1275 characters and ends
            ' at 1288.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi96", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds96", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki96", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 97 fills slots 304 to 306. By width it starts after 1288 characters and ends
            ' at 1301.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi97", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds97", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki97", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 98 fills slots 307 to 309. By width it starts after 1301 characters and ends
            ' at 1314.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi98", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds98", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki98", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 99 fills slots 310 to 312. By width it starts after 1314 characters and ends
            ' at 1327.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi99", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds99", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki99", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Kumi100 lands in slot 16 + 3 × 99 = 313. By width it begins after 40 + 13 × 99 =
            ' 1327 characters.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi100", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Kumi100 covers the widths from 1327 to 1331. intIdx moves to 314 for Odds100.
            intIdx = intIdx + 1
            ' Odds100 takes slot 314, covering the widths from 1331 to 1337.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds100", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Ninki100 takes slot 315 and ends group 100 at 1340. At this point 316 slots are
            ' filled, leaving 161 of the 477.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki100", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 101 fills slots 316 to 318. By width it starts after 1340 characters and ends
            ' at 1353.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi101", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds101", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki101", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 102 fills slots 319 to 321. By width it starts after 1353 characters and ends
            ' at 1366.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi102", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds102", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki102", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 103 fills slots 322 to 324. By width it starts after 1366 characters and ends
            ' at 1379.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi103", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds103", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki103", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 104 fills slots 325 to 327. By width it starts after 1379 characters and ends
            ' at 1392.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi104", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds104", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki104", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 105 fills slots 328 to 330. By width it starts after 1392 characters and ends
            ' at 1405.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi105", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds105", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki105", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 106 fills slots 331 to 333. By width it starts after 1405 characters and ends
            ' at 1418.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi106", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds106", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki106", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 107 fills slots 334 to 336. By width it starts after 1418 characters and ends
            ' at 1431.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi107", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds107", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki107", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 108 fills slots 337 to 339. By width it starts after 1431 characters and ends
            ' at 1444.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi108", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds108", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki108", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 109 fills slots 340 to 342. By width it starts after 1444 characters and ends
            ' at 1457.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi109", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds109", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki109", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 110 fills slots 343 to 345. Groups 1 to 109 take 327 slots and 1417
            ' characters, so 16 + 327 = 343 and 40 + 1417 = 1457, and the group ends at 1470.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi110", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds110", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki110", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 111 fills slots 346 to 348. By width it starts after 1470 characters and ends
            ' at 1483.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi111", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds111", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki111", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 112 fills slots 349 to 351. By width it starts after 1483 characters and ends
            ' at 1496.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi112", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds112", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki112", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 113 fills slots 352 to 354. By width it starts after 1496 characters and ends
            ' at 1509.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi113", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds113", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki113", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 114 fills slots 355 to 357. By width it starts after 1509 characters and ends
            ' at 1522.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi114", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds114", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki114", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 115 fills slots 358 to 360. By width it starts after 1522 characters and ends
            ' at 1535.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi115", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds115", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki115", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 116 fills slots 361 to 363. By width it starts after 1535 characters and ends
            ' at 1548.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi116", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds116", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki116", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 117 fills slots 364 to 366. By width it starts after 1548 characters and ends
            ' at 1561.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi117", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds117", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki117", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 118 fills slots 367 to 369. By width it starts after 1561 characters and ends
            ' at 1574.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi118", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds118", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki118", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 119 fills slots 370 to 372. By width it starts after 1574 characters and ends
            ' at 1587.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi119", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds119", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki119", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 120 fills slots 373 to 375. It starts after 1587 characters and ends at 1600.
            ' The 33 groups after it take 99 slots and 429 characters before TotalHyosuUmaren.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi120", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds120", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki120", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 121 fills slots 376 to 378. By width it starts after 1600 characters and ends
            ' at 1613.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi121", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds121", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki121", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 122 fills slots 379 to 381. By width it starts after 1613 characters and ends
            ' at 1626.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi122", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds122", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki122", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 123 fills slots 382 to 384. By width it starts after 1626 characters and ends
            ' at 1639.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi123", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds123", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki123", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 124 fills slots 385 to 387. By width it starts after 1639 characters and ends
            ' at 1652.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi124", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds124", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki124", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 125 fills slots 388 to 390. By width it starts after 1652 characters and ends
            ' at 1665.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi125", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds125", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki125", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 126 fills slots 391 to 393. By width it starts after 1665 characters and ends
            ' at 1678.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi126", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds126", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki126", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 127 fills slots 394 to 396. By width it starts after 1678 characters and ends
            ' at 1691.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi127", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds127", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki127", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 128 fills slots 397 to 399. By width it starts after 1691 characters and ends
            ' at 1704.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi128", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds128", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki128", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 129 fills slots 400 to 402. By width it starts after 1704 characters and ends
            ' at 1717.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi129", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds129", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki129", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 130 fills slots 403 to 405. By width it starts after 1717 characters and ends
            ' at 1730.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi130", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds130", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki130", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 131 fills slots 406 to 408. By width it starts after 1730 characters and ends
            ' at 1743.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi131", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds131", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki131", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 132 fills slots 409 to 411. By width it starts after 1743 characters and ends
            ' at 1756.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi132", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds132", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki132", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 133 fills slots 412 to 414. By width it starts after 1756 characters and ends
            ' at 1769.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi133", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds133", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki133", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 134 fills slots 415 to 417. By width it starts after 1769 characters and ends
            ' at 1782.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi134", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds134", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki134", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 135 fills slots 418 to 420. By width it starts after 1782 characters and ends
            ' at 1795.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi135", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds135", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki135", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 136 fills slots 421 to 423. By width it starts after 1795 characters and ends
            ' at 1808.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi136", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds136", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki136", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 137 fills slots 424 to 426. By width it starts after 1808 characters and ends
            ' at 1821.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi137", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds137", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki137", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 138 fills slots 427 to 429. By width it starts after 1821 characters and ends
            ' at 1834.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi138", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds138", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki138", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 139 fills slots 430 to 432. By width it starts after 1834 characters and ends
            ' at 1847.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi139", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds139", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki139", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 140 fills slots 433 to 435. It starts after 1847 characters and ends at 1860.
            ' Thirteen more groups follow, ending at slot 474 and width 2029.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi140", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds140", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki140", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 141 fills slots 436 to 438. By width it starts after 1860 characters and ends
            ' at 1873.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi141", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds141", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki141", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 142 fills slots 439 to 441. By width it starts after 1873 characters and ends
            ' at 1886.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi142", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds142", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki142", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 143 fills slots 442 to 444. By width it starts after 1886 characters and ends
            ' at 1899.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi143", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds143", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki143", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 144 fills slots 445 to 447. By width it starts after 1899 characters and ends
            ' at 1912.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi144", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds144", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki144", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 145 fills slots 448 to 450. By width it starts after 1912 characters and ends
            ' at 1925.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi145", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds145", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki145", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 146 fills slots 451 to 453. By width it starts after 1925 characters and ends
            ' at 1938.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi146", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds146", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki146", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 147 fills slots 454 to 456. By width it starts after 1938 characters and ends
            ' at 1951.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi147", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds147", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki147", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 148 fills slots 457 to 459. By width it starts after 1951 characters and ends
            ' at 1964.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi148", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds148", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki148", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 149 fills slots 460 to 462. By width it starts after 1964 characters and ends
            ' at 1977.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi149", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds149", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki149", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 150 fills slots 463 to 465. It starts after 1977 characters and ends at 1990.
            ' Three groups follow it: 151, 152 and 153.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi150", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds150", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki150", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 151 fills slots 466 to 468. By width it starts after 1990 characters and ends
            ' at 2003.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi151", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds151", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki151", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Group 152 fills slots 469 to 471. It starts after 2003 characters and ends at 2016.
            ' Only group 153 comes after it.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi152", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds152", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki152", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            intIdx = intIdx + 1
            ' Kumi153 lands in slot 16 + 3 × 152 = 472. By width it begins after 40 + 13 × 152 =
            ' 2016 characters.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Kumi153", 4, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Kumi153 covers the widths from 2016 to 2020. intIdx moves to 473 for Odds153.
            intIdx = intIdx + 1
            ' Odds153 takes slot 473, covering the widths from 2020 to 2026.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Odds153", 6, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' intIdx becomes 474, the slot for Ninki153.
            intIdx = intIdx + 1
            ' Ninki153 is in slot 474 and closes the last group. The group count is fixed at 153
            ' in this list and does not depend on any input. Adding a group shifts
            ' TotalHyosuUmaren and crlf by 3 slots and 13 characters, and requires the ReDim bound
            ' to grow by 3.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("Ninki153", 3, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' Ninki153 covered 2026 to 2029. intIdx becomes 475 for TotalHyosuUmaren. All groups
            ' together take 153 × 3 = 459 slots and 153 × 13 = 1989 characters.
            intIdx = intIdx + 1
            '------------------------------------------------------------
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("TotalHyosuUmaren", 11, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' TotalHyosuUmaren was written to slot 475 with width 11. The running width total is
            ' now 2016 + 13 + 11 = 2040.
            intIdx = intIdx + 1
            ' crlf takes slot 476, the last one the ReDim allows, with width 2. All widths now sum
            ' to 2040 + 2 = 2042. That is the same figure passed as a literal to
            ' GfnJvTableTransfer_4X0 in GfnOdds2TableTransfer_4X0, and that literal does not
            ' change automatically when a width here changes.
            strDinf(intIdx) = clsTbCreate.GfnSetFieldInfo("crlf", 2, BriraRen.BriraRen.PRIMARY_KEY.UN_PRIMARY)
            ' After this increment intIdx is 477, equal to strDinf.Length. It is not read again,
            ' so nothing checks that the count and the ReDim bound agree.
            intIdx = intIdx + 1

#Enable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Enable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
            ' Returns all 477 entries. GfnOdds2Table and GfnOdds2TableUpdate_4X0 both build their
            ' table from this one list, so the two always get the same layout.
            Return strDinf

        Catch ex As Exception
            ' Exceptions, including an index past the ReDim bound, go to the caller, which
            ' rethrows them in turn.
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Moves the live table to the backup name, then creates an empty live table with the layout
    ''' from MfnGetFields. No rows are copied here; GfnOdds2TableTransfer_4X0 copies them, and it
    ''' has to run after this function has returned True.
    ''' </summary>
    Public Shared Function GfnOdds2TableUpdate_4X0() As Boolean
        ' Filled by MfnGetFields only after the move succeeds, so a failed move never builds the
        ' column list.
        Dim strDinf() As BriraRen.BriraRen.DataFieldInfo = Nothing

        ' The order inside this Try matters. gfnTableMove has to free the live name before
        ' TableCreate reuses it, because GfnOdds2Table shows that TableCreate reports
        ' ERR_TABLE_EXIST when a table of that name is present. Each call moves whatever sits
        ' under the live name at that moment, including an empty table left by an earlier call.
        Try
#Disable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Disable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
            'データテーブルを初期データテーブルにバックアップする
            If clsJvCommon.gfnTableMove(gstrTNM_JvO2OddsUmaren, gstrTNM_BkupJvO2OddsUmaren) = False Then
                ' When the move fails, False is returned before TableCreate is called. This
                ' function has then made no further change.
                Return False
            End If

            'テーブル構造を定義する
            strDinf = MfnGetFields()

            '------------------------------------------------------------
            'データテーブルを新規作成する
            If clsDbCreate.gBriraRen.TableCreate(gstrTNM_JvO2OddsUmaren, strDinf) = False Then
                ' When TableCreate fails, False is returned after the move has already happened,
                ' and nothing here moves the table back. Unlike GfnOdds2Table, ERROR_EXIST_TABLE
                ' is not treated as success, so a table already under the live name also gives
                ' False.
                Return False
            End If

            ' Reached only when both the move and the creation succeeded. The live table is empty
            ' at this point, and the earlier rows are under gstrTNM_BkupJvO2OddsUmaren.
            Return True

#Enable Warning BC42105 ' 関数にすべてのパスから値が返されるとは限りません
#Enable Warning BC42106 ' 関数にすべてのパスから値が返されるとは限りません
            '------------------------------------------------------------
        Catch ex As Exception
            ' Exceptions from the move, MfnGetFields or TableCreate are rethrown. The Finally
            ' block is empty and undoes nothing.
            Throw ex
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Copies rows from the backup table into the freshly created live table by calling
    ''' GfnJvTableTransfer_4X0. Returns False when that call does; exceptions reach the caller.
    ''' </summary>
    Public Shared Function GfnOdds2TableTransfer_4X0() As Boolean
        ' Select list built below and passed as both the source and the destination field list.
        Dim strSinf() As BriraRen.BriraRen.SelectInfo = Nothing
        ' A new instance is created on every call and handed to GfnJvTableTransfer_4X0. Nothing
        ' else in this function reads it.
        Dim JVData_Struct_4X0 As JVLink_Stluct_4X0.JV_O2_ODDS_UMAREN = New JVLink_Stluct_4X0.JV_O2_ODDS_UMAREN()

        ' The Try covers both building the select list and the transfer. ReDim without Preserve
        ' allocates a new six-entry array on each call, so no select list carries over from an
        ' earlier call.
        Try
            '################################################################################################
            'データテーブルのフィールド宣言(順番は自由)
            ReDim strSinf(5)
            ' The ReDim with an upper bound of 5 gives six slots, indexed 0 to 5, and all six are
            ' filled. A seventh entry would need the bound raised to 6.
            strSinf(0) = clsTbCreate.GfnSetSelectFieldInfo("Year", "")
            ' Indices 1 to 5 follow the key columns in the same order as slots 4 to 8 in
            ' MfnGetFields, starting here with MonthDay.
            strSinf(1) = clsTbCreate.GfnSetSelectFieldInfo("MonthDay", "")
            ' JyoCD is slot 5 in MfnGetFields and index 2 here.
            strSinf(2) = clsTbCreate.GfnSetSelectFieldInfo("JyoCD", "")
            ' Kaiji is slot 6 in MfnGetFields and index 3 here.
            strSinf(3) = clsTbCreate.GfnSetSelectFieldInfo("Kaiji", "")
            ' Nichiji is slot 7 in MfnGetFields and index 4 here. Each entry passes the same empty
            ' second argument.
            strSinf(4) = clsTbCreate.GfnSetSelectFieldInfo("Nichiji", "")
            ' The six names are exactly the six PRIMARY columns in MfnGetFields. If the key there
            ' changes, this list has to change with it.
            strSinf(5) = clsTbCreate.GfnSetSelectFieldInfo("RaceNum", "")

            ' The backup table is named first and the live table second, with the same six-name
            ' list for both. 2042 equals the sum of the field widths in MfnGetFields. The live
            ' table has to exist first, which means GfnOdds2TableUpdate_4X0 has to have returned
            ' True.
            If clsJvCommon.GfnJvTableTransfer_4X0(gstrTNM_BkupJvO2OddsUmaren, strSinf, _
                                         gstrTNM_JvO2OddsUmaren, strSinf, _
                                         JVData_Struct_4X0, 2042, False, "Year", True) = False Then
                ' A failed transfer returns False. Nothing here drops, restores or renames either
                ' table, so both stay as the transfer left them.
                Return False

            End If

            ' Reached only when GfnJvTableTransfer_4X0 returned True.
            Return True

            '################################################################################################
        Catch ex As Exception
            ' Exceptions from building the select list or from the transfer are rethrown. The
            ' Finally block is empty, so neither table is touched on the way out.
            Throw ex
        Finally

        End Try

    End Function

End Class
