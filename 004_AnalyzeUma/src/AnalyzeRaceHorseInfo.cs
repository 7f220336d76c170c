/*
 * Prints per-horse form for one race. It loads the race's entrants and gathers each entrant's past
 * results, from "0101" of the previous year up to the race date, into one shared pool. It then
 * sorts the entrants and, for each, derives counts of first, second, third and other places plus
 * win, top-two and top-three percentages from the pool. The rows and the race name go into two
 * DataTables, which are handed to the shared Common.APrint with the embedded RaceHorseInfo
 * template. RaceID and RaceName are set before AnalyzeRaceHorseInfoExecute runs. Cancellation is
 * polled from the wait window between steps, and CancelFlag and NoDataFlag explain a false return.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections;
using System.Data;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    class AnalyzeRaceHorseInfo
    {
        #region 宣言部

        private JVData_Struct.RACE_ID _RaceId;
        private string _RaceName;
        /// <summary>
        /// Set by CancelCheck, or when the printer reports CANCEL; read by the caller after a false
        /// return.
        /// </summary>
        private bool _CancelFlag;
        /// <summary>
        /// Starts true, so a false return before the first lookup reads as no data. It is set again
        /// after each stage that decides between data and no data.
        /// </summary>
        private bool _NoDataFlag = true;

        /// <summary>
        /// One printed row per entrant. ArrivalFrequency holds the first, second, third and other
        /// place counts as "a,b,c,d"; the rates are percentages already rounded to one decimal.
        /// </summary>
        private struct RaceHorseInfoData
        {
            public string Wakuban;
            public string Umaban;
            public string Bamei;
            public string ArrivalFrequency;
            public double WinRate;
            public double RenRate;
            public double FukuRate;
        }

        #endregion

        #region プロパティ

        public JVData_Struct.RACE_ID RaceID
        {
            set
            {
                this._RaceId = value;
            }
        }

        public string RaceName
        {
            set
            {
                this._RaceName = value;
            }
        }

        public bool CancelFlag
        {
            get
            {
                return this._CancelFlag;
            }
        }

        public bool NoDataFlag
        {
            get
            {
                return this._NoDataFlag;
            }
        }

        #endregion

        #region メソッド

        #region 公開メソッド

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalyzeRaceHorseInfo()
        {
            try
            {
                this._RaceId.Year = "";
                this._RaceId.MonthDay = "";
                this._RaceId.JyoCD = "";
                this._RaceId.Nichiji = "";
                this._RaceId.Kaiji = "";
                this._RaceId.RaceNum = "";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// レース別競走馬情報実行
        /// </summary>
        public bool AnalyzeRaceHorseInfoExecute()
        {
            bool ret = false;

            List<JVData_Struct.JV_SE_RACE_UMA> tmpJV_SE_DATA = null;
            List<JVData_Struct.JV_SE_RACE_UMA> SortJV_SE_DATA = null;       // ソート後格納領域
            string KeyString1 = "";
            string KeyString2 = "";
            JVData_Struct.JV_SE_RACE_UMA stTemp;

            List<JVData_Struct.JV_SE_RACE_UMA> tmpJV_SE_Data = null;
            List<JVData_Struct.JV_SE_RACE_UMA> AllJV_SE_Data = null;

            RaceHorseInfoData horseData;
            horseData = new RaceHorseInfoData();
            List<RaceHorseInfoData> RaceHorseData = null;

            string[] dataString;            // 帳票テンプレートストリーム保持用
            string[][] layoutString;        // レイアウト保持用
            DataTable dtTempTitle = new DataTable("RaceHorseInfoTitle");    // タイトル格納データテーブル
            DataTable dtTempList = new DataTable("RaceHorseInfo");          // リスト格納データテーブル
            DataRow tmpRow = null;          // データ作成域

            // The constructor leaves Year as "", on which int.Parse throws FormatException, so
            // RaceID must be set first. This parse runs outside the try block.
            int tmpYear = int.Parse(this._RaceId.Year);

            int tmpKakuteiJyuni = 0;
            int tmpArriveFrequency1 = 0;
            int tmpArriveFrequency2 = 0;
            int tmpArriveFrequency3 = 0;
            int tmpArriveFrequency4 = 0;

            int tmpArriveCount = 0;

            double tmpWinRate = 0;
            double tmpRenRate = 0;
            double tmpFukuRate = 0;

            string strArriveFrequency = "";
            int intWakuban = 0;
            int intUmaban = 0;
            int intLoopCount;
            JVData_Struct.JV_SE_RACE_UMA tmpRaceData;
            int j;

            try
            {
                // A false return with NO_ERR or ERR_DATA_NOT_FOUND means the race has no entrants,
                // so NoDataFlag is true; any other status is an error and leaves it false.
                if (Common.AppJRAVAN.GfnGetJvSeRaceUmaData(
                    this._RaceId, ref tmpJV_SE_DATA) == false)
                {
                    switch (Common.AppJRAVAN.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                            this._NoDataFlag = true;
                            break;
                        default:
                            this._NoDataFlag = false;
                            break;
                    }
                    return false;
                }
                if (this.CancelCheck())
                {
                    return ret;
                }

                // Entrants were found, so an early false return from here on is not reported as no
                // data.
                this._NoDataFlag = false;

                // If the lookup succeeds but yields null, nothing is printed and false is returned
                // with NoDataFlag false.
                if (tmpJV_SE_DATA != null)
                {
                    // ソート用代入
                    SortJV_SE_DATA = new List<JVData_Struct.JV_SE_RACE_UMA>();
                    // The fresh list is replaced at once. SortJV_SE_DATA then refers to the same
                    // list as tmpJV_SE_DATA, so the sort below reorders the entrants in place and
                    // both names see the same order.
                    SortJV_SE_DATA = tmpJV_SE_DATA;

                    // The window starts on "0101" of the year before the race, so a Year of 10
                    // becomes "0009". A year of 0 stays 0, so the four-digit format never gets a
                    // minus sign.
                    if (!tmpYear.Equals(0))
                    {
                        tmpYear--;
                    }

                    foreach (JVData_Struct.JV_SE_RACE_UMA tmpData in SortJV_SE_DATA)
                    {
                        if (this.CancelCheck())
                        {
                            return ret;
                        }

                        // Cleared before each lookup, so the pooling step only sees what this
                        // entrant's lookup leaves.
                        tmpJV_SE_Data = null;

                        Common.ConsoleWrite(tmpData.Bamei + Environment.NewLine);
                        Common.ConsoleWrite(DateTime.Now + Environment.NewLine);

                        // Past results are looked up by the entrant's KettoNum between the window
                        // start and the race's Year and MonthDay. A not-found status lets the loop
                        // go on; any other failure aborts with NoDataFlag false.
                        if (Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeData(
                            tmpYear.ToString("0000"), "0101", this._RaceId.Year,
                            this._RaceId.MonthDay, tmpData.KettoNum, ref tmpJV_SE_Data, false) == false)
                        {
                            switch (Common.AppJRAVAN.BriraRenErrStatus)
                            {
                                case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                    break;
                                default:
                                    this._NoDataFlag = false;
                                    return false;
                            }
                        }
                        else
                        {
                            Common.ConsoleWrite(tmpJV_SE_Data.Count + Environment.NewLine);
                        }

                        Common.ConsoleWrite(DateTime.Now + Environment.NewLine);

                        // All entrants' results go into one shared pool, and they are told apart
                        // later by KettoNum. Duplicates are kept, so a record returned for two
                        // entrants would be counted twice.
                        if (tmpJV_SE_Data != null)
                        {
                            if (AllJV_SE_Data == null)
                            {
                                AllJV_SE_Data = new List<JVData_Struct.JV_SE_RACE_UMA>();
                            }

                            for (j = 0; j < tmpJV_SE_Data.Count; j++)
                            {
                                AllJV_SE_Data.Add(tmpJV_SE_Data[j]);
                            }
                        }
                    }

                    if (this.CancelCheck())
                    {
                        return ret;
                    }

                    // If no entrant had any past results, there is nothing to show and the caller
                    // sees no data.
                    if (AllJV_SE_Data == null)
                    {
                        this._NoDataFlag = true;
                        return false;
                    }

                    this._NoDataFlag = false;

                    // ソート
                    for (intLoopCount = 0; intLoopCount < tmpJV_SE_DATA.Count; intLoopCount++)
                    {
                        // Exchange sort. The entry at intLoopCount is compared with every later
                        // entry and swapped whenever its key, Wakuban, Umaban and KettoNum joined
                        // as one string, compares as 1 against the later key. After each outer
                        // pass, that position holds the smallest key left. Keys are compared as
                        // whole strings, not as numbers.
                        for (j = intLoopCount + 1; j < SortJV_SE_DATA.Count; j++)
                        {
                            KeyString1 = "";
                            KeyString1 += SortJV_SE_DATA[intLoopCount].Wakuban;
                            KeyString1 += SortJV_SE_DATA[intLoopCount].Umaban;
                            KeyString1 += SortJV_SE_DATA[intLoopCount].KettoNum;

                            KeyString2 = "";
                            KeyString2 += SortJV_SE_DATA[j].Wakuban;
                            KeyString2 += SortJV_SE_DATA[j].Umaban;
                            KeyString2 += SortJV_SE_DATA[j].KettoNum;

                            if (KeyString1.CompareTo(KeyString2).Equals(1))
                            {
                                // スワップ
                                stTemp = SortJV_SE_DATA[intLoopCount];
                                SortJV_SE_DATA[intLoopCount] = SortJV_SE_DATA[j];
                                SortJV_SE_DATA[j] = stTemp;
                            }
                        }
                    }

                    // Rows are built in the sorted order, one per entrant, including entrants
                    // without any past results.
                    RaceHorseData = new List<RaceHorseInfoData>();
                    for (intLoopCount = 0; intLoopCount < tmpJV_SE_DATA.Count; intLoopCount++)
                    {
                        if (this.CancelCheck())
                        {
                            return ret;
                        }

                        // The counters and rates are reset per entrant, so values never carry over
                        // from the previous horse.
                        tmpArriveFrequency1 = 0;
                        tmpArriveFrequency2 = 0;
                        tmpArriveFrequency3 = 0;
                        tmpArriveFrequency4 = 0;

                        tmpArriveCount = 0;
                        strArriveFrequency = "";

                        tmpWinRate = 0;
                        tmpRenRate = 0;
                        tmpFukuRate = 0;

                        // 着回数、勝率、連対率、複勝率はこの段階で処理を行う
                        // AllJV_SE_Dataから情報を抜き出す
                        // 「AllJV_SE_Data」と「SortJV_SE_DATA[intLoopCount]」のKettoNumを比較
                        // 確定着順を元に、着度数、勝率、連対率、複勝率を算出
                        // （いずれも四捨五入小数点2位）

                        for (j = 0; j < AllJV_SE_Data.Count; j++)
                        {
                            tmpRaceData = AllJV_SE_Data[j];
                            // Records whose head.DataKubun is "1" or "2" are skipped, as are
                            // records with another KettoNum or an unparsable place. A parsed place
                            // of 0, or any place above 3, goes to the other count.
                            if (!(tmpRaceData.head.DataKubun == "1" ||
                                tmpRaceData.head.DataKubun == "2"))
                            {
                                if (SortJV_SE_DATA[intLoopCount].KettoNum.Equals(tmpRaceData.KettoNum))
                                {
                                    if (int.TryParse(tmpRaceData.KakuteiJyuni, out tmpKakuteiJyuni))
                                    {
                                        switch (tmpKakuteiJyuni)
                                        {
                                            case 1: tmpArriveFrequency1++;
                                                break;
                                            case 2: tmpArriveFrequency2++;
                                                break;
                                            case 3: tmpArriveFrequency3++;
                                                break;
                                            default: tmpArriveFrequency4++;
                                                break;
                                        }

                                        // Only records with a parsed place enter the denominator
                                        // used for the rates.
                                        tmpArriveCount++;
                                    }
                                }
                            }
                        }

                        // Rates stay 0 when no past result was counted, which avoids dividing by
                        // zero. For example, counts 2,1,1,6 over 10 races give 20.0, 30.0 and
                        // 40.0. One win in 16 gives 6.25, which rounds away from zero to 6.3.
                        if (tmpArriveCount != 0)
                        {
                            tmpWinRate = ((double)tmpArriveFrequency1 / (double)tmpArriveCount) * 100;
                            tmpWinRate = Math.Round(tmpWinRate, 1, MidpointRounding.AwayFromZero);

                            tmpRenRate = ((double)((tmpArriveFrequency1 + tmpArriveFrequency2)) / (double)tmpArriveCount) * 100;
                            tmpRenRate = Math.Round(tmpRenRate, 1, MidpointRounding.AwayFromZero);

                            tmpFukuRate = ((double)((tmpArriveFrequency1 + tmpArriveFrequency2 + tmpArriveFrequency3)) / (double)tmpArriveCount) * 100;
                            tmpFukuRate = Math.Round(tmpFukuRate, 1, MidpointRounding.AwayFromZero);
                        }

                        // 着度数を文字列化
                        strArriveFrequency += tmpArriveFrequency1.ToString() + ",";
                        strArriveFrequency += tmpArriveFrequency2.ToString() + ",";
                        strArriveFrequency += tmpArriveFrequency3.ToString() + ",";
                        strArriveFrequency += tmpArriveFrequency4.ToString();

                        Common.ConsoleWrite("馬名：" + SortJV_SE_DATA[intLoopCount].Bamei + "、着度数：" +
                                            strArriveFrequency + "、勝率：" + tmpWinRate.ToString() + "、連対率：" + tmpRenRate.ToString() + "、複勝率：" + tmpFukuRate.ToString() + Environment.NewLine);

                        // horseData is a struct, so Add stores a copy; reusing the variable for
                        // the next entrant leaves earlier rows unchanged.
                        horseData.Wakuban = SortJV_SE_DATA[intLoopCount].Wakuban;
                        horseData.Umaban = SortJV_SE_DATA[intLoopCount].Umaban;
                        horseData.Bamei = SortJV_SE_DATA[intLoopCount].Bamei;
                        horseData.ArrivalFrequency = strArriveFrequency;
                        horseData.WinRate = tmpWinRate;
                        horseData.RenRate = tmpRenRate;
                        horseData.FukuRate = tmpFukuRate;
                        RaceHorseData.Add(horseData);
                    }

                    // A cancel here skips printing and returns false with CancelFlag set.
                    if (this.CancelCheck())
                    {
                        return ret;
                    }

                    // データがないならば、処理を終了
                    if (RaceHorseData.Count > 0)
                    {
                        // Only while the wait window is open, its text switches to the printing
                        // message and its cancel button is disabled.
                        if (Common.WaitWindowOpenFlg)
                        {
                            WaitPrintMessage();
                        }

                        // タイトル情報の作成
                        dataString = new string[1];
                        // One-element arrays because GetPrintFormatData writes the page attributes
                        // into dataString[0] and the layout lines into layoutString[0].
                        layoutString = new string[1][];

                        // The title table is ItemName/Value pairs; only the race name is supplied.
                        dtTempTitle.Columns.Add("ItemName", typeof(System.String));
                        dtTempTitle.Columns.Add("Value", typeof(System.String));

                        // タイトル情報
                        tmpRow = dtTempTitle.NewRow(); //行データ作成
                        tmpRow["ItemName"] = "txtRaceName";
                        tmpRow["Value"] = this._RaceName;
                        dtTempTitle.Rows.Add(tmpRow);
                        tmpRow = null;

                        // Every list column is a string, so numbers are formatted before they are
                        // stored.
                        dtTempList.Columns.Add("Wakuban", typeof(System.String));
                        dtTempList.Columns.Add("Umaban", typeof(System.String));
                        dtTempList.Columns.Add("Bamei", typeof(System.String));
                        dtTempList.Columns.Add("ArrivalFrequency", typeof(System.String));
                        dtTempList.Columns.Add("WinRate", typeof(System.String));
                        dtTempList.Columns.Add("RenRate", typeof(System.String));
                        dtTempList.Columns.Add("FukuRate", typeof(System.String));

                        // リスト情報
                        for (intLoopCount = 0; intLoopCount < RaceHorseData.Count; intLoopCount++)
                        {
                            tmpRow = dtTempList.NewRow(); //行データ作成

                            // 枠番は数値として取り扱う
                            tmpRow["Wakuban"] = "";
                            tmpRow["Umaban"] = "";

                            if ((int.TryParse(RaceHorseData[intLoopCount].Wakuban.Trim(), out intWakuban)).Equals(true))
                            {
                                if (!intWakuban.Equals(0))
                                {
                                    tmpRow["Wakuban"] = intWakuban.ToString();
                                }
                            }

                            if ((int.TryParse(RaceHorseData[intLoopCount].Umaban.Trim(), out intUmaban)).Equals(true))
                            {
                                if (!intUmaban.Equals(0))
                                {
                                    tmpRow["Umaban"] = intUmaban.ToString();
                                }
                            }

                            // The horse name is trimmed, so any padding from the record is not
                            // printed.
                            tmpRow["Bamei"] = RaceHorseData[intLoopCount].Bamei.Trim();
                            tmpRow["ArrivalFrequency"] = RaceHorseData[intLoopCount].ArrivalFrequency;
                            // The "0.0" format always shows one decimal, so a rate of 25 prints as
                            // "25.0".
                            tmpRow["WinRate"] = RaceHorseData[intLoopCount].WinRate.ToString("0.0");
                            tmpRow["RenRate"] = RaceHorseData[intLoopCount].RenRate.ToString("0.0");
                            tmpRow["FukuRate"] = RaceHorseData[intLoopCount].FukuRate.ToString("0.0");

                            dtTempList.Rows.Add(tmpRow);
                        }

                        // The template is read only once there are rows to print. Its first line
                        // becomes the page attributes and the rest become layout lines.
                        GetPrintFormatData(Properties.Resources.RaceHorseInfo,
                                ref dataString, ref layoutString[0]);

                        // 印刷オプションにセット
                        Common.APrint.DocumentName = "レース別競走馬情報" +
                                                    this._RaceId.Year + this._RaceId.MonthDay + this._RaceId.JyoCD + this._RaceId.Kaiji + this._RaceId.Nichiji + this._RaceId.RaceNum;
                        // DataTable
                        Common.APrint.PrintData = dtTempTitle;  // 画面側のタイトル情報
                        // The title table fills the header fields, and the list table fills the
                        // repeated rows.
                        Common.APrint.PrintListData = dtTempList;  // 帳票側のリストデータ
                        Common.APrint.PrintMode = Common.GazouOutKbn;       //モードを一時保存
                        Common.APrint.PrintFormatItemInfo = layoutString[0];  // 帳票テンプレートを設定
                        Common.APrint.PrintFormatPageInfo = dataString[0];    // 帳票用紙属性を設定
                        Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                        Common.APrint.WarningPageCheck = true;
                        // Turns on the page-count warning with the shared default threshold.
                        Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;

                        // 表示倍率を設定
                        Common.APrint.ScreenFactor = Common.ScreenFactor;

                        // 設定状況から印刷プレビュー／印刷出力を切り分けて印刷処理を開始
                        Common.OutputFilePaths = Common.APrint.PrintOut();

                        // 出力エラー時のメッセージを表示
                        switch (Common.APrint.ErrCode)
                        {
                            // Only NO_ERR makes the method return true and copies OtherFileCreate.
                            // CANCEL sets CancelFlag, and every other code is logged with ret left
                            // false.
                            case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                                // 印刷終了後の処理
                                ret = true;
                                Common.OutputFileOtherCreate = Common.APrint.OtherFileCreate;
                                break;

                            // キャンセル時
                            case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                                this._CancelFlag = true;
                                ret = false;
                                break;

                            case AmsPrint.AmsPrint.ERR_STATUS.ERR_SYSTEM:   //続行不能な例外エラーの場合
                            // 継続可能
                            default:
                                // The exception text is logged when there is one; otherwise the
                                // printer's error message is logged.
                                if (Common.APrint.Exception == null)
                                {
                                    Common.LM.ErrLog(Common.APrint.ErrMessage);
                                }
                                else
                                {
                                    Common.LM.ErrLog(Common.APrint.Exception.ToString());
                                }
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            // The method returns true only when printing finished with NO_ERR. Every early exit
            // and every other print outcome gives false.
            return ret;
        }

        #endregion

        #region 非公開メソッド

        /// <summary>
        /// レイアウト情報を帳票テンプレートから抽出
        /// </summary>
        /// <param name="VFormat">埋め込みリソース格納領域</param>
        /// <param name="RPageInfo">用紙属性格納領域</param>
        /// <param name="RItemInfo">レイアウト情報格納領域</param>
        private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
        {
            // Decodes the template bytes as Shift_JIS and splits them on CR alone, so any LF stays
            // with the text after it. The first piece becomes the page attributes in RPageInfo[0],
            // which needs an array of at least one element. Later pieces that are not exactly
            // empty become the layout lines in RItemInfo.
            int i = 0;
            string[] strBefore = null;
            ArrayList info = null;
            strBefore = System.Text.Encoding.GetEncoding("shift_jis").GetString(VFormat).Split(new string[] { "\r" }, StringSplitOptions.None);
            info = new ArrayList();
            for (i = 0; i < strBefore.Length; i++)
            {
                // 一行目は用紙属性
                if (i == 0)
                {
                    RPageInfo[0] = strBefore[i];
                }
                else
                {
                    // 2行目移行は帳票レイアウト情報として切り分け
                    if (strBefore[i] != "")
                    {
                        info.Add(strBefore[i]);
                    }
                }
            }
            RItemInfo = (string[])info.ToArray(typeof(string));
        }

        // 処理中画面（WPF）のキャンセル押下状態：処理中画面が開いている時だけ読む
        private static bool WaitCancelFlag()
        {
            if (Common.Wait.CancelFlag.Equals(true))
            {
                return true;
            }
            return false;
        }

        // 処理中画面（WPF）を印刷中の表示にする：処理中画面が開いている時だけ呼ぶ
        private static void WaitPrintMessage()
        {
            Common.Wait.Messege = "印刷中";
            Common.Wait.CancelUse = false;
        }

        /// <summary>
        /// キャンセル確認を行う
        /// </summary>
        private bool CancelCheck()
        {
            bool ret = false;

            try
            {
                // Short-circuiting keeps Common.Wait unread while the window is closed. A detected
                // cancel is latched in _CancelFlag for the caller.
                if (Common.WaitWindowOpenFlg && WaitCancelFlag())
                {
                    this._CancelFlag = true;
                    ret = true;
                }
                return ret;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #endregion

        #endregion
    }
}
