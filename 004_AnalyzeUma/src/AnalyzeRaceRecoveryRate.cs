/*
 * Computes, for each horse in one race, a win (tansho) and place (fukusho) recovery rate and
 * prints the results through AmsPrint. AnalyzeRaceRecoveryRateExecute loads the race's runners and
 * pulls every runner's race records from 0101 of the previous year up to the race's date. It sorts
 * the runners, then matches the collected records back to each runner by KettoNum, looking up
 * payouts only for 1st to 3rd finishes. Each runner's rates go into one print row, and a title
 * table and a list table are handed to Common.APrint. RaceID must be set before the call, and
 * CancelCheck is polled between stages so that the wait window's cancel button can stop the run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Collections;
using BriraRen;
using AmsPrint;
using static JvLinkConnect.JVLink_Stluct;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;
using System.Windows;
using AnalyzeUma.Properties;


namespace AnalyzeUma
{
    /// <summary>
    /// レース回収率算出クラス
    /// </summary>
    class AnalyzeRaceRecoveryRate
    {
        #region 構造体の定義
        /// <summary>
        /// 回収率データ構造体（印刷用）
        /// </summary>
        private struct RaceRecoveryRateData
        {
            /// <summary>
            /// One printed row per current runner; Wakuban, Umaban and Bamei are copied straight
            /// from the race data, and both rates are percentages already rounded to one decimal.
            /// </summary>
            public string Wakuban;      //11,12,13 枠番
            public string Umaban;       //30,31,32 馬番
            public string Bamei;        //52,53,54 馬名
            public double TanshoRate;   //93 単勝回収率
            public double FukushoRate;  //103 複勝回収率
        }
        #endregion

        #region 変数の宣言
        /// <summary>
        /// Identifies the race being analysed and also forms part of the printed document name;
        /// only the setter of RaceID writes it.
        /// </summary>
        private JVData_Struct.RACE_ID _RaceId;
        private string _RaceName;

        /// <summary>
        /// Set by CancelCheck or by a CANCEL result from printing, and never reset inside this
        /// class, so an instance reports cancellation for the rest of its life.
        /// </summary>
        private Boolean _CancelFlag = false;
        /// <summary>
        /// Lets the caller tell a false return caused by having nothing to analyse (true) from one
        /// caused by a data-access error (false).
        /// </summary>
        private Boolean _NoDataFlag = false;
        #endregion

        #region プロパティー
        /// <summary>
        /// レース情報
        /// </summary>
        public JVData_Struct.RACE_ID RaceID
        {
            set { _RaceId = value; }
        }

        /// <summary>
        /// レース名称
        /// </summary>
        public string RaceName
        {
            set { _RaceName = value; }
        }

        /// <summary>
        /// キャンセルフラグ
        /// true=キャンセル
        /// </summary>
        public bool CancelFlag
        {
            get { return _CancelFlag; }
        }

        /// <summary>
        /// 該当なしフラグ
        /// true=該当なし
        /// </summary>
        public bool NoDataFlag
        {
            get { return _NoDataFlag; }
        }
        #endregion

        #region コンストラクタ
        /// <summary>
        /// Sets every RACE_ID string to empty so that no field is null; the Year value of "" still
        /// makes int.Parse throw in Execute unless RaceID has been assigned first.
        /// </summary>
        public AnalyzeRaceRecoveryRate()
        {
            //変数の宣言
            try
            {
                _RaceId.Year = "";				    // 開催年
                _RaceId.MonthDay = "";				// 開催月日
                _RaceId.JyoCD = "";			        // 場コード
                _RaceId.Nichiji = "";			    // 開催日次回
                _RaceId.Kaiji = "";		            // 回次
                _RaceId.RaceNum = "";		        // レース番号
            }
            catch (Exception err)
            {
                throw err;
            }
        }
        #endregion

        #region 印刷処理
        /// <summary>
        /// レース回収率算出
        /// </summary>
        public bool AnalyzeRaceRecoveryRateExecute()
        {
            // Starts as false and becomes true only when printing ends with NO_ERR; every early
            // return before printing also yields false.
            bool mfnAnalyzeRaceRecoveryRate_RTN = false;

            //JOINしたレースデータ
            List<JV_SE_RACE_UMA> ListJvSeUma = null;
            List<JV_SE_RACE_UMA> ListJvSeUmaOrderBy = null;

            //ソート用
            string base_str = "";
            string next_str = "";
            JV_SE_RACE_UMA SortData;

            //同条件馬レースデータ
            List<JV_SE_RACE_UMA> ListJvSeUmaSqueezeData = null;
            List<JV_SE_RACE_UMA> ListJvSeUmaSqueezeDataAll = null;
            // Run counters and summed payouts for one runner; they are reset at the top of each
            // runner's iteration.
            Int64 TanshoRaceCnt = 0;
            Int64 TanshoMoney = 0;
            Int64 FukushoRaceCnt = 0;
            Int64 FukushoMoney = 0;
            List<JV_HR_PAY> ListJvHrPay = null;
            double TanshoRate = 0;
            double FukushoRate = 0;

            //印刷用（１馬）
            RaceRecoveryRateData PrintData = new RaceRecoveryRateData();
            //印刷用バッファ（１レース）
            List<RaceRecoveryRateData> ListPrintData = null;

            //印刷種類=31
            //印刷処理用（レースマスター関連）
            string[] strPageInfo = new string[1];
            string[][] strItemInfo = new string[1][];

            //ＡＭＳＰｒｉｎｔ用クラス用
            DataTable DTPrintDataTitle = new DataTable("RaceRecoveryRateTitle");
            DataTable DTPrintDataList = new DataTable("RaceRecoveryRate");
            DataRow PDR = null;

            // cnt_start is reused as the index in three separate loops, and tmp_JvSeUma holds the
            // record currently being examined.
            int cnt_start, cnt_targe, cnt_check;
            JV_SE_RACE_UMA tmp_JvSeUma;
            int PrintWakuban = 0;
            int PrintUmaban = 0;

            // This sits outside the try, so a Year that is empty or not numeric throws
            // FormatException straight to the caller.
            int YearFrom = int.Parse(_RaceId.Year);

            try
            {
                // A false result here is classified by BriraRenErrStatus: NO_ERR or
                // ERR_DATA_NOT_FOUND means the race has no runners (NoDataFlag true), and any
                // other status is an error (NoDataFlag false).
                if (Common.AppJRAVAN.GfnGetJvSeRaceUmaData(_RaceId, ref ListJvSeUma) == false)
                {
                    if (Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.NO_ERR
                        || Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
                    {
                        _NoDataFlag = true;
                        return false;
                    }
                    _NoDataFlag = false;
                    return false;
                }
                else
                {
                    //キャンセル処理チェック
                    if (CancelCheck() == true)
                    {
                        return mfnAnalyzeRaceRecoveryRate_RTN;
                    }

                    _NoDataFlag = false;
                }

                // If the fetch succeeded but left the list null, nothing below runs and the method
                // returns false without printing.
                if (ListJvSeUma != null)
                {
                    ListJvSeUmaOrderBy = new List<JV_SE_RACE_UMA>();
                    // Both variables now refer to the same list, so the sort below also reorders
                    // ListJvSeUma, and index i in either list names the same runner.
                    ListJvSeUmaOrderBy = ListJvSeUma;

                    //同条件馬レースデータ抽出
                    if (YearFrom != 0)
                    {
                        // The search window starts at 0101 of the year before the race; for
                        // example, a race in year N is searched from year N-1, month-day 0101,
                        // through the race's own Year and MonthDay.
                        YearFrom--;
                    }
                    foreach (JV_SE_RACE_UMA JvSeUma in ListJvSeUmaOrderBy)
                    {
                        //キャンセル処理チェック
                        if (CancelCheck() == true)
                        {
                            return mfnAnalyzeRaceRecoveryRate_RTN;
                        }

                        //初期化
                        ListJvSeUmaSqueezeData = null;

                        Common.ConsoleWrite(JvSeUma.Bamei + Environment.NewLine);
                        Common.ConsoleWrite(DateTime.Now + Environment.NewLine);
                        // Fetches all of one runner's records within the window, keyed by
                        // KettoNum; the timestamps written before and after it only log how long
                        // the query took.
                        if (Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeData(
                            YearFrom.ToString("0000")            //検索開始年
                            , "0101"               //検索開始月日
                            , _RaceId.Year         //検索終了年
                            , _RaceId.MonthDay     //検索終了月日
                            , JvSeUma.KettoNum     //血統登録番号
                            , ref ListJvSeUmaSqueezeData
                            , false) == false)
                        {
                            // A failed query for a single runner is skipped when the status is
                            // NO_ERR or not-found, so a horse with no history simply adds nothing;
                            // any other status stops the whole run.
                            switch (Common.AppJRAVAN.BriraRenErrStatus)
                            {
                                case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                    //データなし
                                    break;
                                default:
                                    //エラー
                                    _NoDataFlag = false;
                                    return mfnAnalyzeRaceRecoveryRate_RTN;
                            }
                        }
                        else
                        {
                            Common.ConsoleWrite(ListJvSeUmaSqueezeData.Count + Environment.NewLine);
                        }
                        Common.ConsoleWrite(DateTime.Now + Environment.NewLine);

                        // Every runner's records are pooled into one list, and the per-runner
                        // totals later pick their own records back out of it by KettoNum.
                        if (ListJvSeUmaSqueezeData != null)
                        {
                            if (ListJvSeUmaSqueezeDataAll == null)
                            {
                                ListJvSeUmaSqueezeDataAll = new List<JV_SE_RACE_UMA>();
                            }

                            //印刷用バッファに追加
                            for (cnt_start = 0; cnt_start < ListJvSeUmaSqueezeData.Count(); cnt_start++)
                            {
                                ListJvSeUmaSqueezeDataAll.Add(ListJvSeUmaSqueezeData[cnt_start]);
                            }
                        }
                    }

                    //キャンセル処理チェック
                    if (CancelCheck() == true)
                    {
                        return mfnAnalyzeRaceRecoveryRate_RTN;
                    }

                    // Only when no runner at all had any record in the window is the result "no
                    // data"; if even one had history, all runners are still printed, and those
                    // without history print 0.0.
                    if (ListJvSeUmaSqueezeDataAll == null)
                    {
                        _NoDataFlag = true;
                        return false;
                    }
                    else
                    {
                        _NoDataFlag = false;
                    }

                    //# ソート用
                    for (cnt_start = 0; cnt_start < ListJvSeUma.Count(); cnt_start++)
                    {
                        for (cnt_targe = cnt_start + 1; cnt_targe < ListJvSeUmaOrderBy.Count(); cnt_targe++)
                        {
                            base_str = "";
                            base_str += ListJvSeUmaOrderBy[cnt_start].Wakuban;
                            base_str += ListJvSeUmaOrderBy[cnt_start].Umaban;
                            base_str += ListJvSeUmaOrderBy[cnt_start].KettoNum;

                            next_str = "";
                            next_str += ListJvSeUmaOrderBy[cnt_targe].Wakuban;
                            next_str += ListJvSeUmaOrderBy[cnt_targe].Umaban;
                            next_str += ListJvSeUmaOrderBy[cnt_targe].KettoNum;

                            if (base_str.CompareTo(next_str) == 1)
                            {
                                SortData = ListJvSeUmaOrderBy[cnt_start];
                                ListJvSeUmaOrderBy[cnt_start] = ListJvSeUmaOrderBy[cnt_targe];
                                ListJvSeUmaOrderBy[cnt_targe] = SortData;
                            }
                        }
                    }

                    // One PrintData entry is added for each runner, so ListPrintData ends up the
                    // same length as ListJvSeUma.
                    ListPrintData = new List<RaceRecoveryRateData>();
                    //今年度集計
                    for (cnt_start = 0; cnt_start < ListJvSeUma.Count(); cnt_start++)
                    {
                        //キャンセル処理チェック
                        if (CancelCheck() == true)
                        {
                            return mfnAnalyzeRaceRecoveryRate_RTN;
                        }

                        //初期化
                        TanshoRaceCnt = 0;
                        TanshoMoney = 0;
                        FukushoRaceCnt = 0;
                        FukushoMoney = 0;
                        TanshoRate = 0;
                        FukushoRate = 0;

                        //複写先
                        foreach (JV_SE_RACE_UMA JvSeUmaSqueezeData in ListJvSeUmaSqueezeDataAll)
                        {
                            tmp_JvSeUma = JvSeUmaSqueezeData;

                            // Records whose header DataKubun is "1" or "2" are ignored entirely:
                            // they count neither as runs nor toward payouts.
                            switch (tmp_JvSeUma.head.DataKubun)
                            {
                                case "1":
                                case "2":
                                    break;
                                default:
                                    if (ListJvSeUmaOrderBy[cnt_start].KettoNum.Equals(tmp_JvSeUma.KettoNum))
                                    {
                                        // The run is counted before the finishing position is
                                        // checked, so unplaced runs raise the divisor and pull the
                                        // rate down; finishes other than 1, 2 or 3 skip the payout
                                        // lookup via continue, and a KakuteiJyuni that is not
                                        // numeric throws FormatException.
                                        TanshoRaceCnt += 1;
                                        FukushoRaceCnt += 1;
                                        //１～３着のみ抽出
                                        if (!int.Parse(tmp_JvSeUma.KakuteiJyuni).Equals(1))
                                        {
                                            if (!int.Parse(tmp_JvSeUma.KakuteiJyuni).Equals(2))
                                            {
                                                if (!int.Parse(tmp_JvSeUma.KakuteiJyuni).Equals(3))
                                                {
                                                    continue;
                                                }
                                            }
                                        }

                                        //払戻情報抽出（レース情報から払戻を取得することで回収率を計算する）
                                        if (Common.AppJRAVAN.GfnGetJvHrPayData(tmp_JvSeUma.id, ref ListJvHrPay))
                                        {
                                            // Payouts are looked up by the past race's id; a
                                            // lookup that fails with NO_ERR or not-found leaves
                                            // this run counted with zero return.
                                            GetTanshoHrPay(tmp_JvSeUma, ListJvHrPay, ref TanshoRaceCnt, ref TanshoMoney);
                                            GetFukushoHrPay(tmp_JvSeUma, ListJvHrPay, ref FukushoRaceCnt, ref FukushoMoney);
                                        }
                                        else
                                        {
                                            switch (Common.AppJRAVAN.BriraRenErrStatus)
                                            {
                                                case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                                case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                                    //データなし　
                                                    break;
                                                default:
                                                    //エラー
                                                    _NoDataFlag = false;
                                                    return mfnAnalyzeRaceRecoveryRate_RTN;
                                            }
                                        }
                                    }
                                    break;
                            }
                        }

                        //回収率の計算
                        if (!(TanshoRaceCnt.Equals(0)))
                        {
                            //小数点第１位四捨五入
                            TanshoRate = (TanshoMoney / (TanshoRaceCnt * 100.0)) * 100;
                            // The rate is the summed payout divided by 100 per counted run, times
                            // 100; for example, 3 runs with payouts of 250 and 0 give 250/300*100
                            // = 83.333, which rounds to 83.3. A runner with zero runs keeps the
                            // rate of 0.
                            TanshoRate = Math.Round(TanshoRate, 1, MidpointRounding.AwayFromZero);
                        }
                        if (!(FukushoRaceCnt.Equals(0)))
                        {
                            //小数点第１位四捨五入
                            FukushoRate = (FukushoMoney / (FukushoRaceCnt * 100.0)) * 100;
                            FukushoRate = Math.Round(FukushoRate, 1, MidpointRounding.AwayFromZero);
                        }

                        Common.ConsoleWrite("馬名：" + ListJvSeUma[cnt_start].Bamei +
                            "、単勝回収率：" + TanshoRate.ToString() +
                            "、複勝回収率：" + FukushoRate.ToString() + Environment.NewLine);

                        //印刷用バッファに追加
                        PrintData.Wakuban = ListJvSeUma[cnt_start].Wakuban;
                        // PrintData is a struct, so Add stores a copy, and reusing the same
                        // variable for the next runner does not change the rows already added.
                        PrintData.Umaban = ListJvSeUma[cnt_start].Umaban;
                        PrintData.Bamei = ListJvSeUma[cnt_start].Bamei;
                        PrintData.TanshoRate = TanshoRate;
                        PrintData.FukushoRate = FukushoRate;
                        ListPrintData.Add(PrintData);
                    }

                    //キャンセル処理チェック
                    if (CancelCheck() == true)
                    {
                        return mfnAnalyzeRaceRecoveryRate_RTN;
                    }

                    //印刷処理
                    if (ListPrintData.Count() > 0)
                    {
                        //待機画面を表示
                        if (Common.WaitWindowOpenFlg)
                        {
                            // Common.Wait is touched only while WaitWindowOpenFlg is set; after
                            // this call CancelCheck is no longer polled, and a cancel during
                            // printing is seen only through the print result.
                            WaitPrintMessage();
                        }

                        #region 印刷処理
                        //列情報の定義
                        DTPrintDataTitle.Columns.Add("ItemName", typeof(string));
                        // The title table holds one row whose ItemName "txtRaceName" carries
                        // _RaceName into the print form.
                        DTPrintDataTitle.Columns.Add("Value", typeof(string));

                        PDR = DTPrintDataTitle.NewRow();
                        PDR["ItemName"] = "txtRaceName";
                        PDR["Value"] = _RaceName;
                        DTPrintDataTitle.Rows.Add(PDR);
                        PDR = null;

                        // The column names here are the keys the print form uses to place each
                        // row's values.
                        DTPrintDataList.Columns.Add("Wakuban", typeof(string));
                        DTPrintDataList.Columns.Add("Umaban", typeof(string));
                        DTPrintDataList.Columns.Add("Bamei", typeof(string));
                        DTPrintDataList.Columns.Add("TanshoRitsu", typeof(string));
                        DTPrintDataList.Columns.Add("FukushoRitsu", typeof(string));

                        for (cnt_check = 0; cnt_check < ListPrintData.Count(); cnt_check++)
                        {

                            PDR = DTPrintDataList.NewRow();

                            PDR["Wakuban"] = "";
                            PDR["Umaban"] = "";

                            // Gate and horse numbers are printed without leading zeros, and left
                            // blank when they are not numeric or are zero; for example, "03"
                            // prints as "3" and "00" prints as "".
                            if ((int.TryParse(ListPrintData[cnt_check].Wakuban.Trim(), out PrintWakuban)
                                && (PrintWakuban != 0)))
                            {
                                PDR["Wakuban"] = PrintWakuban.ToString();
                            }
                            if ((int.TryParse(ListPrintData[cnt_check].Umaban.Trim(), out PrintUmaban)
                                && (PrintUmaban != 0)))
                            {
                                PDR["Umaban"] = PrintUmaban.ToString();
                            }

                            PDR["Bamei"] = (ListPrintData[cnt_check].Bamei.Trim());
                            // Rates are shown with exactly one decimal, so a runner with no
                            // counted runs prints "0.0".
                            PDR["TanshoRitsu"] = ListPrintData[cnt_check].TanshoRate.ToString("0.0");
                            PDR["FukushoRitsu"] = ListPrintData[cnt_check].FukushoRate.ToString("0.0");

                            DTPrintDataList.Rows.Add(PDR);
                        }
                        //出力フォームの読み込み
                        GetPrintFormatData(Properties.Resources.RaceRecoveryRate, ref
                            strPageInfo, ref strItemInfo[0]);

                        // The document name is "レース回収率" followed by Year, MonthDay, JyoCD, Kaiji,
                        // Nichiji and RaceNum, in that order.
                        Common.APrint.DocumentName = "レース回収率" + _RaceId.Year + _RaceId.MonthDay +
                            _RaceId.JyoCD + _RaceId.Kaiji + _RaceId.Nichiji + _RaceId.RaceNum;
                        Common.APrint.PrintData = DTPrintDataTitle;
                        Common.APrint.PrintListData = DTPrintDataList;
                        Common.APrint.PrintMode = Common.GazouOutKbn;
                        Common.APrint.PrintFormatItemInfo = strItemInfo[0];
                        Common.APrint.PrintFormatPageInfo = strPageInfo[0];
                        Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                        Common.APrint.WarningPageCheck = true;
                        Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;
                        Common.APrint.ScreenFactor = Common.ScreenFactor;
                        // PrintOut's return value is stored as the output file paths, and its
                        // outcome is then read from ErrCode.
                        Common.OutputFilePaths = Common.APrint.PrintOut();

                        // Only NO_ERR makes the method return true; CANCEL also raises CancelFlag,
                        // and any other code is logged and leaves both flags unchanged with a
                        // false return.
                        switch (Common.APrint.ErrCode)
                        {
                            case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                                mfnAnalyzeRaceRecoveryRate_RTN = true;
                                Common.OutputFileOtherCreate = Common.APrint.OtherFileCreate;
                                break;
                            case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                                _CancelFlag = true;
                                mfnAnalyzeRaceRecoveryRate_RTN = false;
                                break;
                            default:
                                // The exception text is logged when one was captured, and
                                // ErrMessage is logged otherwise.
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
                        #endregion
                    }
                }
            }
            catch (Exception err)
            {
                throw err;
            }

            return mfnAnalyzeRaceRecoveryRate_RTN;
        }

        /// <summary>
        /// 単勝払戻情報抽出
        /// </summary>
        private void GetTanshoHrPay(JV_SE_RACE_UMA JvSeUma, List<JV_HR_PAY> JvHrPay,
            ref Int64 TanshoRaceCnt, ref Int64 TanshoMoney)
        {
            try
            {
                // Only the first payout record in the list is examined, because the loop always
                // ends after one pass through the break or return. The first tansho entry whose
                // Umaban string equals the runner's adds its parsed Pay to TanshoMoney, and
                // TanshoRaceCnt is left unchanged.
                foreach (JV_HR_PAY JvHr in JvHrPay)
                {
                    //現状JRA-VANのVer4.5(H16)から単勝は最大３。一応可変にして対応。

                    for (int i = 0; i < JvHr.PayTansyo.Length; i++)
                    {
                        if (JvHr.PayTansyo[i].Umaban.Equals(JvSeUma.Umaban))
                        {
                            TanshoMoney += Int64.Parse(JvHr.PayTansyo[i].Pay);
                            return;
                        }
                    }
                    // Reached when no tansho entry matched, for example when the horse placed 2nd
                    // or 3rd without winning, so nothing is added.
                    break;
                }
            }
            catch (Exception err)
            {
                throw err;
            }
        }

        /// <summary>
        /// 複勝払戻情報抽出
        /// </summary>
        private void GetFukushoHrPay(JV_SE_RACE_UMA JvSeUma, List<JV_HR_PAY> JvHrPay,
            ref Int64 FukushoRaceCnt, ref Int64 FukushoMoney)
        {
            try
            {
                // Works the same way as GetTanshoHrPay but for the fukusho entries: only the first
                // payout record is scanned, the first matching Umaban adds its Pay, and the count
                // is left unchanged.
                foreach (JV_HR_PAY JvHr in JvHrPay)
                {
                    //現状JRA-VANのVer4.5(H16)から複勝は最大５。一応可変にして対応。
                    for (int i = 0; i < JvHr.PayFukusyo.Length; i++)
                    {
                        if (JvHr.PayFukusyo[i].Umaban.Equals(JvSeUma.Umaban))
                        {
                            FukushoMoney += Int64.Parse(JvHr.PayFukusyo[i].Pay);
                            return;
                        }
                    }
                    // No matching fukusho entry means nothing is added for this run.
                    break;
                }
            }
            catch (Exception err)
            {
                throw err;
            }
        }


        /// <summary>
        /// アムス印刷クラス用の印刷処理
        /// </summary>
        private bool MfnPrintOut(List<JV_SE_RACE_UMA> JvSeUma, RaceRecoveryRateData PrintData)
        {
            bool MfnPrintOut_RTN = false;

            try
            {
                // Returns true regardless of its arguments.
                MfnPrintOut_RTN = true;
                return MfnPrintOut_RTN;
            }
            catch (Exception err)
            {
                throw err;
            }
        }
       #endregion

        #region 共通メソッド
        /// <summary>
        /// 印刷指定情報抽出
        /// </summary>
        private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
        {
            int cnt = 0;

            // The format resource is decoded as Shift_JIS and split on carriage returns alone, so
            // any line-feed characters stay at the start of the following piece.
            string[] VWork = System.Text.Encoding.GetEncoding("shift_jis").GetString(VFormat).Split(new string[] { "\r" }, StringSplitOptions.None);
            ArrayList Vitem = new ArrayList();

            for (cnt = 0; cnt < VWork.Length; cnt++)
            {
                // The first piece is always the page information, even when it is empty.
                if (cnt == 0)
                {
                    RPageInfo[0] = VWork[cnt];
                }
                else
                {
                    // Later pieces become item entries only when they are non-empty, so
                    // consecutive or trailing separators add no items.
                    if (VWork[cnt] != "")
                    {
                        Vitem.Add(VWork[cnt]);
                    }
                }
            }
            // Assigning through ref replaces the caller's array element (strItemInfo[0] in
            // Execute) with a new array of the collected items.
            RItemInfo = (string[])Vitem.ToArray(typeof(string));
        }
        #endregion

        #region 連携処理
        // 処理中画面（WPF）のキャンセル押下状態：処理中画面が開いている時だけ読む
        private static bool WaitCancelFlag()
        {
            // Reads the wait window's cancel state; callers must make sure the window is open
            // first.
            if (Common.Wait.CancelFlag.Equals(true))
            {
                return true;
            }
            return false;
        }

        // 処理中画面（WPF）を印刷中の表示にする：処理中画面が開いている時だけ呼ぶ
        private static void WaitPrintMessage()
        {
            // Switches the wait window's text to the printing message and turns off its CancelUse.
            Common.Wait.Messege = "印刷中";
            Common.Wait.CancelUse = false;
        }

        /// <summary>
        /// キャンセル処理チェック
        /// </summary>
        private bool CancelCheck()
        {
            bool bReturn = false;
            try
            {
                // The && ensures that Common.Wait is read only while the wait window is open; with
                // the window closed, the run can never be cancelled from here.
                if (Common.WaitWindowOpenFlg && WaitCancelFlag())
                {
                    _CancelFlag = true;
                    bReturn = true;
                }
                return bReturn;
            }
            catch (Exception err)
            {
                throw err;
            }
        }
        #endregion

    }
}
