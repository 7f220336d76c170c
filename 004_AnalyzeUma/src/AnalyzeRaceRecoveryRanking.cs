/*
 * Builds a printable ranking of Tansho and Fukusho return rates for racehorses, jockeys or
 * trainers over a date range, then hands it to the shared print object. The caller sets the
 * write-only properties, calls AnalyzeRaceRecoveryRankingExecute, and then reads CancelFlag and
 * NoDataFlag to tell a cancel, an empty result and an error apart. Execute first checks that race
 * results exist for the range. One of three aggregation methods then builds entries from master
 * data and fills each entry's rates from race results and payouts, and RankingSort orders, ranks
 * and trims the list. The rows are printed with a layout that GetPrintFormatData reads from an
 * embedded resource, and CancelCheck is polled between steps.
 */
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    /// <summary>
    /// 回収率ランキング クラス
    /// </summary>
    class AnalyzeRaceRecoveryRanking
    {
        /// <summary>回収率ランキング用構造体</summary>
        private struct RaceRecoveryRankingData
        {
            /// <summary>
            /// Rank as a decimal string: "0" while aggregating, then 1..n after RankingSort, with
            /// tied rates sharing the rank of the first entry in the tie.
            /// </summary>
            public string Juni;					// 順位
            /// <summary>
            /// Master code used as the key when fetching race results for this entry.
            /// </summary>
            public string Code;					// コード
            public string Name;					// 名称
            /// <summary>
            /// Deletion category copied from the master record; the filter in the aggregation
            /// methods compares it with "0" and "1".
            /// </summary>
            public string DelKubun;				// 抹消区分
            /// <summary>
            /// Percentage rounded to one decimal place, for example 47.0 for 470 returned on ten
            /// counted starts; it stays 0 when no start was counted.
            /// </summary>
            public double TanshoRate;			// 単勝回収率
            public double FukushoRate;			// 複勝回収率
        }

        // ========================================
        // プロパティ
        // ========================================
        // 集計対象
        private Common.AnalyzeTarget _AnalyzeTarget;
        /// <summary>
        /// Racehorse and Jockey select their own aggregation; any other value falls through to the
        /// trainer aggregation in Execute.
        /// </summary>
        public Common.AnalyzeTarget Target
        {
            // The property is write-only, so the choice can only be set before Execute runs and
            // cannot be read back.
            set { _AnalyzeTarget = value; }
        }

        // 集計対象名
        private string _TargetName;
        /// <summary>
        /// Printed unchanged as the "txtTargetName" title row.
        /// </summary>
        public string TargetName
        {
            set { _TargetName = value; }
        }

        // FROM年月日
        private string _DateFrom;
        /// <summary>
        /// Must be at least eight characters: characters 0–3 and 4–7 are passed as separate
        /// arguments to every data query. The constructor's empty default would make Substring
        /// throw if the property is left unset.
        /// </summary>
        public string DateFrom
        {
            set { _DateFrom = value; }
        }

        // TO年月日
        private string _DateTo;
        /// <summary>
        /// Same eight-character shape as DateFrom, split the same way for the range end.
        /// </summary>
        public string DateTo
        {
            set { _DateTo = value; }
        }

        // 年月日
        private string _DateString;
        /// <summary>
        /// Only printed, as the "txtDate" title row; it is not used to select any data.
        /// </summary>
        public string DateString
        {
            set { _DateString = value; }
        }

        // 集計結果
        private Common.AnalyzeResult _AnalyzeResult;
        /// <summary>
        /// RecDouble selects the Fukusho rate for payout lookup, sorting, tie detection and
        /// printing; every other value selects the Tansho rate.
        /// </summary>
        public Common.AnalyzeResult Result
        {
            set { _AnalyzeResult = value; }
        }

        // 集計結果名
        private string _ResultName;
        /// <summary>
        /// Printed unchanged as the "txtResultName" title row.
        /// </summary>
        public string ResultName
        {
            set { _ResultName = value; }
        }

        // データ抹消区分
        private Common.DelKubun _DelKubun;
        /// <summary>
        /// ActiveDuty keeps only master records with DelKubun "0" and Retire keeps only "1"; any
        /// other value applies no filter.
        /// </summary>
        public Common.DelKubun DelKubun
        {
            set { _DelKubun = value; }
        }

        // 中止フラグ
        private bool _CancelFlag;
        /// <summary>
        /// Set to true by CancelCheck when the wait window reports a cancel, or when the print
        /// object returns CANCEL; it is never reset to false by this class.
        /// </summary>
        public bool CancelFlag
        {
            get { return _CancelFlag; }
        }
        // データ無フラグ
        private bool _NoDataFlag = true;
        /// <summary>
        /// Starts true and becomes false once any payout lookup succeeds, or when a data error is
        /// detected. After a false return, true means nothing to print and false means an error.
        /// </summary>
        public bool NoDataFlag
        {
            get { return _NoDataFlag; }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// --------------------------------------------------------------------
        public AnalyzeRaceRecoveryRanking()
        {
            // Defaults to racehorses, active entries only, and empty dates; the dates must be
            // replaced before Execute because they are cut with Substring.
            try
            {
                _AnalyzeTarget = Common.AnalyzeTarget.Racehorse;
                _DelKubun = Common.DelKubun.ActiveDuty;
                _DateFrom = "";
                _DateTo = "";
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 回収率ランキング集計処理
        /// </summary>
        /// <returns>処理結果（True：正常終了、False：異常終了）</returns>
        /// --------------------------------------------------------------------
        public bool AnalyzeRaceRecoveryRankingExecute()
        {
            // 戻り値
            bool RetBool = false;

            // 回収率ランキング用構造体
            System.Collections.Generic.List<RaceRecoveryRankingData> ResultData = null;

            // 帳票用オブジェクト
            System.Data.DataTable dtTitle = new System.Data.DataTable("RaceRecoveryRankingTitle");
            // Table of ranking rows; drTitle is reused for these rows as well as for the title
            // rows.
            System.Data.DataTable dtMain = new System.Data.DataTable("RaceRecoveryRanking");
            System.Data.DataRow drTitle = null;

            // 帳票書式格納用
            string[] PageInfo = new string[1];
            // Jagged array with one slot that GetPrintFormatData fills through a ref to its
            // element, so ItemInfo[0] holds the layout item lines after that call.
            string[][] ItemInfo = new string[1][];

            int i;

            // A date shorter than eight characters throws here, in the existence check, before any
            // aggregation runs.
            try
            {
                // ********************
                // 出力年度存在チェック
                // ********************
                if (!Common.AppJRAVAN.GfnGetJvSeRaceUmaYearMonthDataCheck(_DateFrom.Substring(0, 4), _DateFrom.Substring(4, 4),
                                                                          _DateTo.Substring(0, 4), _DateTo.Substring(4, 4)))
                {
                    // The existence check failed. A status of NO_ERR or ERR_DATA_NOT_FOUND means
                    // the range simply has no results, so NoDataFlag is true. Any other status is
                    // an error, so NoDataFlag is false, and the caller can tell the two apart.
                    if (Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.NO_ERR ||
                        Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
                    {
                        _NoDataFlag = true;
                    }
                    else
                    {
                        _NoDataFlag = false;
                    }
                    return false;
                }

                // Each aggregation method creates ResultData only when the master list yields at
                // least one entry after filtering, so ResultData can still be null after this
                // switch.
                switch (_AnalyzeTarget)
                {
                    // =====
                    // 競走馬別
                    // ===== 
                    case Common.AnalyzeTarget.Racehorse:
                        GetUmaData(ref ResultData);
                        break;

                    // =====
                    // 騎手別
                    // ===== 
                    case Common.AnalyzeTarget.Jockey:
                        GetKisyuData(ref ResultData);
                        break;

                    // =====
                    // 調教師別
                    // ===== 
                    default:
                        GetChokyoshiData(ref ResultData);
                        break;
                }

                // The aggregation methods stop early on data errors without throwing, so the
                // shared status set by their last query decides whether to go on. Only NO_ERR and
                // ERR_DATA_NOT_FOUND lead on to sorting and printing.
                switch (Common.AppJRAVAN.BriraRenErrStatus)
                {
                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        // Re-reads the cancel state, so a cancel that made an aggregation method
                        // return early stops here before its partial list is used.
                        if (CancelCheck())
                        {
                            return RetBool;
                        }

                        // Null means the filtered master list was empty or could not be read.
                        if (ResultData == null)
                        {
                            // データ無
                            _NoDataFlag = true;
                        }

                        // データ無判定
                        if (_NoDataFlag)
                        {
                            // Also taken when entries exist but no payout lookup succeeded,
                            // because only a successful payout lookup clears NoDataFlag; in that
                            // case nothing is printed.
                            return RetBool;
                        }

                        if (CancelCheck())
                        {
                            return RetBool;
                        }

                        // データソート
                        RankingSort(ref ResultData);

                        // 印刷
                        if (Common.WaitWindowOpenFlg)
                        {
                            // Switches the wait window to its printing state only when it is open,
                            // because WaitPrintMessage touches Common.Wait directly.
                            WaitPrintMessage();
                        }

                        // タイトル印刷内容
                        dtTitle.Columns.Add("ItemName", typeof(string));
                        // Each title row is an ItemName/Value pair; these rows become PrintData
                        // for the print object.
                        dtTitle.Columns.Add("Value", typeof(string));

                        // Title rows are added in a fixed order: target name, date text, then
                        // result name.
                        drTitle = dtTitle.NewRow();
                        drTitle["ItemName"] = "txtTargetName";
                        drTitle["Value"] = _TargetName;
                        dtTitle.Rows.Add(drTitle);
                        drTitle = null;

                        drTitle = dtTitle.NewRow();
                        drTitle["ItemName"] = "txtDate";
                        drTitle["Value"] = _DateString;
                        dtTitle.Rows.Add(drTitle);
                        drTitle = null;

                        drTitle = dtTitle.NewRow();
                        drTitle["ItemName"] = "txtResultName";
                        drTitle["Value"] = _ResultName;
                        dtTitle.Rows.Add(drTitle);
                        drTitle = null;

                        // Columns for each ranking row: rank, trimmed name, and the chosen rate as
                        // formatted text.
                        dtMain.Columns.Add("Juni", typeof(string));
                        dtMain.Columns.Add("Name", typeof(string));
                        dtMain.Columns.Add("RecoveryRitsu", typeof(string));

                        // ResultData has already been ordered and trimmed by RankingSort, so rows
                        // are added in rank order.
                        for (i = 0; i < ResultData.Count; i++)
                        {
                            drTitle = dtMain.NewRow();
                            // Parsing and reformatting the rank gives a plain integer string; a
                            // non-numeric Juni would throw here.
                            drTitle["Juni"] = int.Parse(ResultData[i].Juni).ToString();
                            drTitle["Name"] = ResultData[i].Name.Trim();

                            switch (_AnalyzeResult)
                            {
                                case Common.AnalyzeResult.RecDouble:
                                    // The "0.0" format prints one decimal, for example 47 as
                                    // "47.0", using the current culture's decimal separator.
                                    drTitle["RecoveryRitsu"] = ResultData[i].FukushoRate.ToString("0.0");
                                    break;

                                default:
                                    drTitle["RecoveryRitsu"] = ResultData[i].TanshoRate.ToString("0.0");
                                    break;
                            }

                            dtMain.Rows.Add(drTitle);

                            // RankingSort has already kept only ranks up to 100 and at most 145
                            // entries; this check applies the same bounds again while rows are
                            // added, after the current row is in the table.
                            if (int.Parse(drTitle["Juni"].ToString()) > 100 || i > 145)
                            {
                                // 順位が100を超えたら終わり、または件数上限で終了
                                break;
                            }
                        }

                        // ==================
                        // 書式情報取得
                        // ==================
                        GetPrintFormatData(Properties.Resources.RaceRecoveryRanking, ref PageInfo, ref ItemInfo[0]);

                        // The document name joins the title text, the numeric target and result
                        // enum values and both raw date strings, so different settings give
                        // different names.
                        Common.APrint.DocumentName = "回収率ランキング" + ((int)_AnalyzeTarget).ToString() + _DateFrom + _DateTo + ((int)_AnalyzeResult).ToString();
                        Common.APrint.PrintData = dtTitle;
                        Common.APrint.PrintListData = dtMain;
                        // The print mode, output folder and screen factor come from shared
                        // settings in Common, not from this class.
                        Common.APrint.PrintMode = Common.GazouOutKbn;
                        Common.APrint.PrintFormatItemInfo = ItemInfo[0];
                        Common.APrint.PrintFormatPageInfo = PageInfo[0];
                        Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                        // Turns on the page-count warning with the shared default threshold.
                        Common.APrint.WarningPageCheck = true;
                        Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;
                        Common.APrint.ScreenFactor = Common.ScreenFactor;

                        // 印刷実行
                        Common.OutputFilePaths = Common.APrint.PrintOut();

                        // RetBool stays false unless the print object reports NO_ERR.
                        switch (Common.APrint.ErrCode)
                        {
                            case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                                // 終了処理
                                RetBool = true;
                                // Copied only on success, so the shared flag keeps its earlier
                                // value after a failed or cancelled print.
                                Common.OutputFileOtherCreate = Common.APrint.OtherFileCreate;
                                break;

                            case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                                // A cancel raised by the print object is reported through the same
                                // CancelFlag as a cancel raised in the wait window.
                                _CancelFlag = true;
                                RetBool = false;
                                break;

                            default:
                                // When the print object holds no exception, its message text is
                                // logged; otherwise the exception's full text is logged.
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

                        break;

                    default:
                        // Any other data status counts as an error, not as an empty result, so
                        // NoDataFlag is forced to false.
                        _NoDataFlag = false;
                        return false;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }

            // Reached after the print switch; true only for a successful print.
            return RetBool;
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 競走馬集計
        /// </summary>
        /// <param name="ResultData">集計結果</param>
        /// --------------------------------------------------------------------
        private void GetUmaData(ref System.Collections.Generic.List<RaceRecoveryRankingData> ResultData)
        {
            // 競走馬情報
            System.Collections.Generic.List<Common.RaceRecoveryRankingMainData> UmaInfo = null;
            // Reset to true for each master record and cleared by the deletion-category filter.
            bool IsHit = false;

            // One struct is reused for every entry; because it is a value type, each List.Add
            // stores its own copy.
            RaceRecoveryRankingData ResultTemp = new RaceRecoveryRankingData();

            System.Collections.Generic.List<JVData_Struct.JV_SE_RACE_UMA> SeUma = null;
            // The counters and money totals are reset for each entry before its race results are
            // read.
            long TanshoRaceCnt = 0;
            long FukushoRaceCnt = 0;
            long TanshoMoney = 0;
            long FukushoMoney = 0;

            System.Collections.Generic.List<JVData_Struct.JV_HR_PAY> HrPay = null;

            double TanshoRate = 0;
            double FukushoRate = 0;

            try
            {
                // ************************
                // 競走馬マスタ情報取得
                // ************************
                if (!Common.AppJRAVAN.GfnGetJvUmaCdNmData(BriraRen.BriraRen.READMODE.READ_FIRST, "", ref UmaInfo))
                {
                    // A failed master read leaves ResultData null and returns quietly; Execute
                    // then judges the outcome from the shared error status.
                    return;
                }

                if (CancelCheck())
                {
                    return;
                }

                // A successful read can still produce a null list, which leaves ResultData null.
                if (UmaInfo != null)
                {
                    // =========================
                    // 競走馬マスタループ
                    // =========================
                    for (int i = 0; i < UmaInfo.Count; i++)
                    {
                        IsHit = true;

                        // Filters on the master record's DelKubun text, for example "0" passes for
                        // ActiveDuty and "1" for Retire.
                        switch (_DelKubun)
                        {
                            // 現役のみ
                            case Common.DelKubun.ActiveDuty:
                                if (!UmaInfo[i].DelKubun.Equals("0"))
                                {
                                    IsHit = false;
                                }
                                break;

                            // 引退のみ
                            case Common.DelKubun.Retire:
                                if (!UmaInfo[i].DelKubun.Equals("1"))
                                {
                                    IsHit = false;
                                }
                                break;
                        }

                        if (IsHit)
                        {
                            // 対象の競走馬
                            ResultTemp.Juni = "0";
                            // Each entry starts with rank "0" and rates 0; the rates are filled in
                            // the second loop below.
                            ResultTemp.Code = UmaInfo[i].Code;
                            ResultTemp.Name = UmaInfo[i].Name;
                            ResultTemp.DelKubun = UmaInfo[i].DelKubun;
                            ResultTemp.TanshoRate = 0;
                            ResultTemp.FukushoRate = 0;

                            // The list is created on the first matching record, so null rather
                            // than an empty list marks "no entries".
                            if (ResultData == null)
                            {
                                ResultData = new System.Collections.Generic.List<RaceRecoveryRankingData>();
                            }

                            ResultData.Add(ResultTemp);
                        }
                    }
                }

                // The master list is no longer needed once entries are copied.
                UmaInfo = null;

                if (CancelCheck())
                {
                    return;
                }

                // ********************
                // 集計データ有無判定
                // ********************
                if (ResultData == null)
                {
                    // No record passed the filter, so there is nothing to aggregate.
                    return;
                }

                // Second pass, once per entry: fetches that horse's results in the date range and
                // turns its payouts into rates.
                for (int UmaInfoCnt = 0; UmaInfoCnt < ResultData.Count; UmaInfoCnt++)
                {
                    if (CancelCheck())
                    {
                        return;
                    }

                    // Values from the previous entry must not carry over, since an entry with no
                    // counted starts keeps rates of 0.
                    TanshoRaceCnt = 0;
                    FukushoRaceCnt = 0;
                    TanshoMoney = 0;
                    FukushoMoney = 0;

                    TanshoRate = 0;
                    FukushoRate = 0;

                    // 競走馬ごとの成績情報取得
                    SeUma = null;
                    // Results are looked up by the entry's Code; a false return is handled below
                    // by checking the shared error status.
                    if (Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeData(_DateFrom.Substring(0, 4), _DateFrom.Substring(4, 4),
                                                                      _DateTo.Substring(0, 4), _DateTo.Substring(4, 4),
                                                                      ResultData[UmaInfoCnt].Code, ref SeUma, true))
                    {
                        // ============================
                        // 成績情報取得件数分のループ
                        // ============================
                        foreach (JVData_Struct.JV_SE_RACE_UMA JvSeUma in SeUma)
                        {
                            // データ抹消レコード
                            switch (JvSeUma.head.DataKubun)
                            {
                                // Records whose header DataKubun is "1" or "2" are skipped before
                                // counting, so they add neither a start nor money.
                                case "1":
                                case "2":
                                    continue;
                            }

                            // 出走回数カウントアップ
                            TanshoRaceCnt = TanshoRaceCnt + 1;
                            // Both counters rise for every remaining start, whatever the finishing
                            // position, so unplaced runs lower both rates.
                            FukushoRaceCnt = FukushoRaceCnt + 1;

                            // 着順が1～3着出なければ次へ
                            if (!int.Parse(JvSeUma.KakuteiJyuni).Equals(1) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(2) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(3))
                            {
                                // Payouts are looked up only for finishing positions 1, 2 and 3;
                                // KakuteiJyuni must parse as an integer or this throws.
                                continue;
                            }

                            // 払戻情報取得
                            if (Common.AppJRAVAN.GfnGetJvHrPayData(JvSeUma.id, ref HrPay))
                            {
                                // Any successful payout lookup marks the run as having data, even
                                // if no payout line matches this horse.
                                _NoDataFlag = false;
                                // Only the money for the selected result type is added, so the
                                // other rate is computed from a zero total.
                                switch (_AnalyzeResult)
                                {
                                    case Common.AnalyzeResult.RecDouble:
                                        GetFukushoHrPay(JvSeUma, HrPay, ref FukushoRaceCnt, ref FukushoMoney);

                                        break;

                                    default:
                                        GetTanshoHrPay(JvSeUma, HrPay, ref TanshoRaceCnt, ref TanshoMoney);
                                        break;
                                }
                            }
                            else
                            {
                                // A missing payout record, or a successful call with no data, is
                                // skipped; any other status ends the whole aggregation.
                                switch (Common.AppJRAVAN.BriraRenErrStatus)
                                {
                                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                        break;

                                    default:
                                        // Leaves the remaining entries with rates of 0; Execute
                                        // then sees the error status and returns false.
                                        return;
                                }
                            }
                        }
                    }
                    else
                    {
                        // An empty result list for one entry is not an error; the entry keeps
                        // rates of 0.
                        switch (Common.AppJRAVAN.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                break;

                            default:
                                return;
                        }
                    }

                    // 回収率に代入
                    if (!TanshoRaceCnt.Equals(0))
                    {
                        // Each counted start is treated as a stake of 100. For example, 10 starts
                        // with payouts of 350 and 120 give 470 / 1000 * 100 = 47.0.
                        TanshoRate = ((double)TanshoMoney / (TanshoRaceCnt * 100)) * 100;
                        // AwayFromZero rounds a midpoint upward for these non-negative values, for
                        // example 33.35 to 33.4, rather than to the even digit.
                        TanshoRate = System.Math.Round(TanshoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    if (!FukushoRaceCnt.Equals(0))
                    {
                        FukushoRate = ((double)FukushoMoney / (FukushoRaceCnt * 100)) * 100;
                        FukushoRate = System.Math.Round(FukushoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    // Writes a progress line with the name and both rates for each entry.
                    Common.ConsoleWrite("馬名：" + ResultData[UmaInfoCnt].Name + "、単勝回収率：" + TanshoRate.ToString() +
                                        "、複勝回収率：" + FukushoRate.ToString() + System.Environment.NewLine);

                    // 取得した集計結果をセット
                    ResultTemp = ResultData[UmaInfoCnt];
                    // The list indexer returns a copy of the struct, so the rates are set on a
                    // local copy and then written back by index.
                    ResultTemp.TanshoRate = TanshoRate;
                    ResultTemp.FukushoRate = FukushoRate;
                    ResultData[UmaInfoCnt] = ResultTemp;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 騎手集計
        /// </summary>
        /// <param name="ResultData">集計結果</param>
        /// --------------------------------------------------------------------
        private void GetKisyuData(ref System.Collections.Generic.List<RaceRecoveryRankingData> ResultData)
        {
            // 騎手情報
            System.Collections.Generic.List<Common.RaceRecoveryRankingMainData> KisyuInfo = null;
            // Same two-pass shape as the racehorse aggregation, using the jockey master list and
            // jockey-keyed race results.
            bool IsHit = false;

            RaceRecoveryRankingData ResultTemp = new RaceRecoveryRankingData();

            System.Collections.Generic.List<JVData_Struct.JV_SE_RACE_UMA> SeUma = null;
            long TanshoRaceCnt = 0;
            long FukushoRaceCnt = 0;
            long TanshoMoney = 0;
            long FukushoMoney = 0;

            System.Collections.Generic.List<JVData_Struct.JV_HR_PAY> HrPay = null;

            double TanshoRate = 0;
            double FukushoRate = 0;

            try
            {
                // ************************
                // 騎手マスタ情報取得
                // ************************
                if (!Common.AppJRAVAN.GfnGetJvKisyuCdNmData(BriraRen.BriraRen.READMODE.READ_FIRST, "", ref KisyuInfo))
                {
                    // A failed master read returns with ResultData still null.
                    return;
                }

                if (CancelCheck())
                {
                    return;
                }

                if (KisyuInfo != null)
                {
                    // =========================
                    // 騎手マスタループ
                    // =========================
                    for (int i = 0; i < KisyuInfo.Count; i++)
                    {
                        IsHit = true;

                        // The same DelKubun filter as for racehorses, applied to the jockey master
                        // records.
                        switch (_DelKubun)
                        {
                            // 現役のみ
                            case Common.DelKubun.ActiveDuty:
                                if (!KisyuInfo[i].DelKubun.Equals("0"))
                                {
                                    IsHit = false;
                                }
                                break;

                            // 引退のみ
                            case Common.DelKubun.Retire:
                                if (!KisyuInfo[i].DelKubun.Equals("1"))
                                {
                                    IsHit = false;
                                }
                                break;
                        }

                        if (IsHit)
                        {
                            // 対象の騎手
                            ResultTemp.Juni = "0";
                            ResultTemp.Code = KisyuInfo[i].Code;
                            ResultTemp.Name = KisyuInfo[i].Name;
                            ResultTemp.DelKubun = KisyuInfo[i].DelKubun;
                            ResultTemp.TanshoRate = 0;
                            ResultTemp.FukushoRate = 0;

                            // The list is created on the first matching jockey.
                            if (ResultData == null)
                            {
                                ResultData = new System.Collections.Generic.List<RaceRecoveryRankingData>();
                            }

                            ResultData.Add(ResultTemp);
                        }
                    }
                }

                KisyuInfo = null;

                if (CancelCheck())
                {
                    return;
                }

                // ********************
                // 集計データ有無判定
                // ********************
                if (ResultData == null)
                {
                    return;
                }

                // One results query runs per jockey entry, so run time grows with the number of
                // filtered jockeys.
                for (int KisyuInfoCnt = 0; KisyuInfoCnt < ResultData.Count; KisyuInfoCnt++)
                {
                    if (CancelCheck())
                    {
                        return;
                    }

                    TanshoRaceCnt = 0;
                    FukushoRaceCnt = 0;
                    TanshoMoney = 0;
                    FukushoMoney = 0;

                    TanshoRate = 0;
                    FukushoRate = 0;

                    // 騎手ごとの成績情報取得
                    SeUma = null;
                    // Results are fetched by jockey code over the same split date range.
                    if (Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataKisyu(_DateFrom.Substring(0, 4), _DateFrom.Substring(4, 4),
                                                                           _DateTo.Substring(0, 4), _DateTo.Substring(4, 4),
                                                                           ResultData[KisyuInfoCnt].Code, ref SeUma, true))
                    {
                        // ============================
                        // 成績情報取得件数分のループ
                        // ============================
                        foreach (JVData_Struct.JV_SE_RACE_UMA JvSeUma in SeUma)
                        {
                            // データ抹消レコード
                            switch (JvSeUma.head.DataKubun)
                            {
                                // Records with DataKubun "1" or "2" are skipped, as in the
                                // racehorse aggregation.
                                case "1":
                                case "2":
                                    continue;
                            }

                            // 出走回数カウントアップ
                            TanshoRaceCnt = TanshoRaceCnt + 1;
                            // Every remaining ride counts as one start for both rates.
                            FukushoRaceCnt = FukushoRaceCnt + 1;

                            // 着順が1～3着出なければ次へ
                            if (!int.Parse(JvSeUma.KakuteiJyuni).Equals(1) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(2) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(3))
                            {
                                // Only rides that finished first to third get a payout lookup.
                                continue;
                            }

                            // 払戻情報取得
                            if (Common.AppJRAVAN.GfnGetJvHrPayData(JvSeUma.id, ref HrPay))
                            {
                                // A successful payout lookup clears the no-data state for the
                                // whole run.
                                _NoDataFlag = false;
                                switch (_AnalyzeResult)
                                {
                                    case Common.AnalyzeResult.RecDouble:
                                        GetFukushoHrPay(JvSeUma, HrPay, ref FukushoRaceCnt, ref FukushoMoney);

                                        break;

                                    default:
                                        GetTanshoHrPay(JvSeUma, HrPay, ref TanshoRaceCnt, ref TanshoMoney);
                                        break;
                                }
                            }
                            else
                            {
                                switch (Common.AppJRAVAN.BriraRenErrStatus)
                                {
                                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                        break;

                                    default:
                                        // A hard error stops the jockey aggregation; entries not
                                        // yet reached keep rates of 0.
                                        return;
                                }
                            }
                        }
                    }
                    else
                    {
                        switch (Common.AppJRAVAN.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                break;

                            default:
                                return;
                        }
                    }

                    // 回収率に代入
                    if (!TanshoRaceCnt.Equals(0))
                    {
                        // Same rate formula: the payout total divided by 100 per counted ride, as
                        // a percentage.
                        TanshoRate = ((double)TanshoMoney / (TanshoRaceCnt * 100)) * 100;
                        TanshoRate = System.Math.Round(TanshoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    if (!FukushoRaceCnt.Equals(0))
                    {
                        FukushoRate = ((double)FukushoMoney / (FukushoRaceCnt * 100)) * 100;
                        FukushoRate = System.Math.Round(FukushoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    Common.ConsoleWrite("騎手：" + ResultData[KisyuInfoCnt].Name + "、単勝回収率：" + TanshoRate.ToString() +
                                        "、複勝回収率：" + FukushoRate.ToString() + System.Environment.NewLine);

                    // 取得した集計結果をセット
                    ResultTemp = ResultData[KisyuInfoCnt];
                    ResultTemp.TanshoRate = TanshoRate;
                    ResultTemp.FukushoRate = FukushoRate;
                    ResultData[KisyuInfoCnt] = ResultTemp;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 調教師集計
        /// </summary>
        /// <param name="ResultData">集計結果</param>
        /// --------------------------------------------------------------------
        private void GetChokyoshiData(ref System.Collections.Generic.List<RaceRecoveryRankingData> ResultData)
        {
            // 調教師情報
            System.Collections.Generic.List<Common.RaceRecoveryRankingMainData> ChokyoshiInfo = null;
            // Same two-pass shape, using the trainer master list and trainer-keyed race results.
            bool IsHit = false;

            RaceRecoveryRankingData ResultTemp = new RaceRecoveryRankingData();

            System.Collections.Generic.List<JVData_Struct.JV_SE_RACE_UMA> SeUma = null;
            long TanshoRaceCnt = 0;
            long FukushoRaceCnt = 0;
            long TanshoMoney = 0;
            long FukushoMoney = 0;

            System.Collections.Generic.List<JVData_Struct.JV_HR_PAY> HrPay = null;

            double TanshoRate = 0;
            double FukushoRate = 0;

            try
            {
                // ************************
                // 調教師マスタ情報取得
                // ************************
                if (!Common.AppJRAVAN.GfnGetJvChokyoshiCdNmData(BriraRen.BriraRen.READMODE.READ_FIRST, "", ref ChokyoshiInfo))
                {
                    // A failed trainer master read returns with ResultData still null.
                    return;
                }

                if (CancelCheck())
                {
                    return;
                }

                if (ChokyoshiInfo != null)
                {
                    // =========================
                    // 調教師マスタループ
                    // =========================
                    for (int i = 0; i < ChokyoshiInfo.Count; i++)
                    {
                        IsHit = true;

                        // Filters trainers by the same DelKubun rule.
                        switch (_DelKubun)
                        {
                            // 現役のみ
                            case Common.DelKubun.ActiveDuty:
                                if (!ChokyoshiInfo[i].DelKubun.Equals("0"))
                                {
                                    IsHit = false;
                                }
                                break;

                            // 引退のみ
                            case Common.DelKubun.Retire:
                                if (!ChokyoshiInfo[i].DelKubun.Equals("1"))
                                {
                                    IsHit = false;
                                }
                                break;
                        }

                        if (IsHit)
                        {
                            // 対象の調教師
                            ResultTemp.Juni = "0";
                            ResultTemp.Code = ChokyoshiInfo[i].Code;
                            ResultTemp.Name = ChokyoshiInfo[i].Name;
                            ResultTemp.DelKubun = ChokyoshiInfo[i].DelKubun;
                            ResultTemp.TanshoRate = 0;
                            ResultTemp.FukushoRate = 0;

                            if (ResultData == null)
                            {
                                ResultData = new System.Collections.Generic.List<RaceRecoveryRankingData>();
                            }

                            // Add stores a copy of the reused struct.
                            ResultData.Add(ResultTemp);
                        }
                    }
                }

                ChokyoshiInfo = null;

                if (CancelCheck())
                {
                    return;
                }

                // ********************
                // 集計データ有無判定
                // ********************
                if (ResultData == null)
                {
                    return;
                }

                // One results query runs per trainer entry; each start of a horse trained by the
                // entry is counted.
                for (int ChokyoshiInfoCnt = 0; ChokyoshiInfoCnt < ResultData.Count; ChokyoshiInfoCnt++)
                {
                    if (CancelCheck())
                    {
                        return;
                    }

                    TanshoRaceCnt = 0;
                    FukushoRaceCnt = 0;
                    TanshoMoney = 0;
                    FukushoMoney = 0;

                    TanshoRate = 0;
                    FukushoRate = 0;

                    // 調教師ごとの成績情報取得
                    SeUma = null;
                    // Results are fetched by trainer code over the split date range.
                    if (Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataChokyosi(_DateFrom.Substring(0, 4), _DateFrom.Substring(4, 4),
                                                                              _DateTo.Substring(0, 4), _DateTo.Substring(4, 4),
                                                                              ResultData[ChokyoshiInfoCnt].Code, ref SeUma, true))
                    {
                        // ============================
                        // 成績情報取得件数分のループ
                        // ============================
                        foreach (JVData_Struct.JV_SE_RACE_UMA JvSeUma in SeUma)
                        {
                            // データ抹消レコード
                            switch (JvSeUma.head.DataKubun)
                            {
                                // Records with DataKubun "1" or "2" are not counted.
                                case "1":
                                case "2":
                                    continue;
                            }

                            // 出走回数カウントアップ
                            TanshoRaceCnt = TanshoRaceCnt + 1;
                            FukushoRaceCnt = FukushoRaceCnt + 1;

                            // 着順が1～3着出なければ次へ
                            if (!int.Parse(JvSeUma.KakuteiJyuni).Equals(1) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(2) &&
                                !int.Parse(JvSeUma.KakuteiJyuni).Equals(3))
                            {
                                // Only finishing positions 1 to 3 lead to a payout lookup.
                                continue;
                            }

                            // 払戻情報取得
                            if (Common.AppJRAVAN.GfnGetJvHrPayData(JvSeUma.id, ref HrPay))
                            {
                                _NoDataFlag = false;
                                switch (_AnalyzeResult)
                                {
                                    case Common.AnalyzeResult.RecDouble:
                                        GetFukushoHrPay(JvSeUma, HrPay, ref FukushoRaceCnt, ref FukushoMoney);

                                        break;

                                    default:
                                        GetTanshoHrPay(JvSeUma, HrPay, ref TanshoRaceCnt, ref TanshoMoney);
                                        break;
                                }
                            }
                            else
                            {
                                switch (Common.AppJRAVAN.BriraRenErrStatus)
                                {
                                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                        break;

                                    default:
                                        // A hard error stops the trainer aggregation with partly
                                        // filled rates.
                                        return;
                                }
                            }
                        }
                    }
                    else
                    {
                        switch (Common.AppJRAVAN.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                break;

                            default:
                                return;
                        }
                    }

                    // 回収率に代入
                    if (!TanshoRaceCnt.Equals(0))
                    {
                        // For example, 4 counted starts and a total of 0 give a rate of 0.0.
                        TanshoRate = ((double)TanshoMoney / (TanshoRaceCnt * 100)) * 100;
                        TanshoRate = System.Math.Round(TanshoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    if (!FukushoRaceCnt.Equals(0))
                    {
                        FukushoRate = ((double)FukushoMoney / (FukushoRaceCnt * 100)) * 100;
                        FukushoRate = System.Math.Round(FukushoRate, 1, System.MidpointRounding.AwayFromZero);
                    }

                    Common.ConsoleWrite("調教師：" + ResultData[ChokyoshiInfoCnt].Name + "、単勝回収率：" + TanshoRate.ToString() +
                                        "、複勝回収率：" + FukushoRate.ToString() + System.Environment.NewLine);

                    // 取得した集計結果をセット
                    ResultTemp = ResultData[ChokyoshiInfoCnt];
                    // Writes the rates back into the list through a struct copy.
                    ResultTemp.TanshoRate = TanshoRate;
                    ResultTemp.FukushoRate = FukushoRate;
                    ResultData[ChokyoshiInfoCnt] = ResultTemp;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 単勝払戻金取得
        /// </summary>
        /// <param name="JvSeUma">競走馬情報</param>
        /// <param name="JvHrPay">払戻情報</param>
        /// <param name="TanshoRaceCnt">単勝出走回数</param>
        /// <param name="TanshoMoney">単勝払戻金加算</param>
        /// --------------------------------------------------------------------
        private void GetTanshoHrPay(JVData_Struct.JV_SE_RACE_UMA JvSeUma, System.Collections.Generic.List<JVData_Struct.JV_HR_PAY> JvHrPay, 
                                    ref long TanshoRaceCnt, ref long TanshoMoney)
        {
            // Adds the Tansho payout for this runner's horse number to TanshoMoney; TanshoRaceCnt
            // is passed in but not changed here.
            try
            {
                // 単勝情報
                foreach (JVData_Struct.JV_HR_PAY tmp in JvHrPay)
                {
                    // Only the first payout record in the list is examined, because the loop
                    // breaks after it whether or not a line matched.
                    for (int i = 0; i < tmp.PayTansyo.Length; i++)
                    {
                        // The match compares Umaban strings exactly, so a 2nd or 3rd place adds
                        // money only when its number appears among the Tansho lines.
                        if (tmp.PayTansyo[i].Umaban.Equals(JvSeUma.Umaban))
                        {
                            // 単勝払戻金加算
                            TanshoMoney = TanshoMoney + long.Parse(tmp.PayTansyo[i].Pay);

                            // Stops at the first matching line, so one start adds at most one
                            // payout; Pay must parse as a long.
                            return;
                        }
                    }

                    // 払戻情報は1件のみ
                    break;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 複勝払戻金取得
        /// </summary>
        /// <param name="JvSeUma">競走馬情報</param>
        /// <param name="JvHrPay">払戻情報</param>
        /// <param name="FukushoRaceCnt">複勝出走回数</param>
        /// <param name="FukushoMoney">複勝払戻金加算</param>
        /// --------------------------------------------------------------------
        private void GetFukushoHrPay(JVData_Struct.JV_SE_RACE_UMA JvSeUma, System.Collections.Generic.List<JVData_Struct.JV_HR_PAY> JvHrPay, 
                                     ref long FukushoRaceCnt, ref long FukushoMoney)
        {
            try
            {
                // 複勝情報
                foreach (JVData_Struct.JV_HR_PAY tmp in JvHrPay)
                {
                    // Scans the Fukusho lines of the first payout record only, then leaves the
                    // loop.
                    for (int i = 0; i < tmp.PayFukusyo.Length; i++)
                    {
                        // Matches on the exact Umaban string of the runner.
                        if (tmp.PayFukusyo[i].Umaban.Equals(JvSeUma.Umaban))
                        {
                            // 複勝払戻金加算
                            FukushoMoney = FukushoMoney + long.Parse(tmp.PayFukusyo[i].Pay);

                            // Adds at most one Fukusho payout per start.
                            return;
                        }
                    }

                    // 払戻情報は1件のみ
                    break;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 回収率ランキング ソート実行
        /// </summary>
        /// <param name="ResultData">取得結果</param>
        /// --------------------------------------------------------------------
        private void RankingSort(ref System.Collections.Generic.List<RaceRecoveryRankingData> ResultData)
        {
            // 値交換用
            RaceRecoveryRankingData ResultTempBefore = new RaceRecoveryRankingData();
            // Holds the current best candidate for position i while later entries are compared
            // against it.
            RaceRecoveryRankingData ResultTempAfter = new RaceRecoveryRankingData();
            // Receives the trimmed result that replaces the caller's list at the end.
            System.Collections.Generic.List<RaceRecoveryRankingData> ResultTemp = new System.Collections.Generic.List<RaceRecoveryRankingData>();

            bool IsHit = false;

            // Five passes follow: descending exchange sort, sequential numbering, tie ranking,
            // trimming, then name order within ties.
            try
            {
                // ソート
                for (int i = 0; i < ResultData.Count; i++)
                {
                    // For example, rates [30, 50, 40]: at i=0, 50 is swapped forward to give [50,
                    // 30, 40]; at i=1, 40 beats 30 to give [50, 40, 30].
                    ResultTempBefore = ResultData[i];

                    for (int j = (i + 1); j < ResultData.Count; j++)
                    {
                        ResultTempAfter = ResultData[j];

                        IsHit = false;

                        switch (_AnalyzeResult)
                        {
                            case Common.AnalyzeResult.RecDouble:
                                // Strictly greater, so equal rates are not swapped in this pass;
                                // name order is settled by the last pass.
                                IsHit = (ResultTempAfter.FukushoRate > ResultTempBefore.FukushoRate);
                                break;

                            default:
                                IsHit = (ResultTempAfter.TanshoRate > ResultTempBefore.TanshoRate);
                                break;
                        }

                        if (IsHit)
                        {
                            // Swaps positions i and j and keeps the new, larger value as the one
                            // later entries must beat.
                            ResultData[i] = ResultTempAfter;
                            ResultData[j] = ResultTempBefore;
                            ResultTempBefore = ResultTempAfter;
                        }
                    }
                }

                // 順位再付与
                for (int i = 0; i < ResultData.Count; i++)
                {
                    // Numbers the sorted entries 1..n before ties are handled.
                    ResultTempBefore = ResultData[i];
                    ResultTempBefore.Juni = (i + 1).ToString();
                    ResultData[i] = ResultTempBefore;
                }

                // 同率時は同じ順位を付与
                for (int i = 0; i < ResultData.Count; i++)
                {
                    // For each position, later entries with the same rate take its rank. For
                    // example, rates [50, 50, 40] numbered 1, 2, 3 become 1, 1, 3.
                    ResultTempBefore = ResultData[i];

                    for (int j = (i + 1); j < ResultData.Count; j++)
                    {
                        ResultTempAfter = ResultData[j];

                        switch (_AnalyzeResult)
                        {
                            case Common.AnalyzeResult.RecDouble:
                                // Rates are compared with exact equality, so values that look
                                // equal after rounding to one decimal still compare exactly here.
                                IsHit = (ResultTempAfter.FukushoRate == ResultTempBefore.FukushoRate);
                                break;

                            default:
                                IsHit = ((ResultTempAfter.TanshoRate == ResultTempBefore.TanshoRate));
                                break;
                        }

                        // The list is in descending order, so the first different rate ends this
                        // run of ties.
                        if (!IsHit)
                        {
                            break;
                        }

                        // The rank is copied from the first entry of the run, leaving a gap after
                        // a tie, as with 1, 1, 3.
                        ResultTempAfter.Juni = ResultTempBefore.Juni;
                        ResultData[j] = ResultTempAfter;
                    }
                }

                // 順位が100を超えるもの、または145件目以降は省く
                for (int i = 0; i < ResultData.Count; i++)
                {
                    ResultTempBefore = ResultData[i];

                    // Stops at the first rank above 100; all entries tied at rank 100 are kept, up
                    // to the count limit.
                    if (int.Parse(ResultTempBefore.Juni) > 100)
                    {
                        break;
                    }

                    // Keeps at most 145 entries, indices 0 to 144.
                    if (i >= 145)
                    {
                        break;
                    }

                    // Only kept entries are copied, so the list handed back is never longer than
                    // 145 entries.
                    ResultTemp.Add(ResultTempBefore);
                }

                // 同順位は名前の昇順
                for (int i = 0; i < ResultTemp.Count; i++)
                {
                    // Within each run of equal ranks, names are put in ascending order by the same
                    // exchange approach.
                    ResultTempBefore = ResultTemp[i];

                    for (int j = (i + 1); j < ResultTemp.Count; j++)
                    {
                        ResultTempAfter = ResultTemp[j];

                        // A different rank ends the run, since equal ranks are contiguous after
                        // the descending sort.
                        if (!ResultTempAfter.Juni.Equals(ResultTempBefore.Juni))
                        {
                            break;
                        }

                        // ソート実行
                        if (ResultTempBefore.Name.CompareTo(ResultTempAfter.Name).Equals(1))
                        {
                            // Swaps when the earlier name's culture-sensitive CompareTo returns 1,
                            // moving the smaller name forward.
                            ResultTemp[i] = ResultTempAfter;
                            ResultTemp[j] = ResultTempBefore;
                            ResultTempBefore = ResultTempAfter;
                        }
                    }
                }

                // Replaces the caller's list through the ref parameter; entries beyond the limits
                // are dropped.
                ResultData = ResultTemp;
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// 書式情報取得処理
        /// </summary>
        /// <param name="VFormat">書式ファイル</param>
        /// <param name="RPageInfo">ページ情報（戻り値）</param>
        /// <param name="RItemInfo">項目情報（戻り値）</param>
        /// --------------------------------------------------------------------
        private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
        {
            // 書式情報
            int i = 0;
            // Decodes the layout bytes as Shift_JIS and splits on carriage return only, keeping
            // empty pieces in the array.
            string[] Format = System.Text.Encoding.GetEncoding("shift_jis").GetString(VFormat).Split(new string[] { "\r" }, System.StringSplitOptions.None);

            // 項目情報格納用
            System.Collections.ArrayList items = new System.Collections.ArrayList();

            // 書式項目ループ
            for (i = 0; (Format.Length > i); i++)
            {
                // 1行目はページ情報
                if (i == 0)
                {
                    // The first piece is stored as the page settings line.
                    RPageInfo[0] = Format[i];
                }
                else if (Format[i] != "")
                {
                    // Later non-empty pieces become item lines in their original order; empty
                    // pieces, such as one left by a trailing "\r", are skipped.
                    items.Add(Format[i]);
                }
            }

            // 項目情報をセット
            RItemInfo = (string[])items.ToArray(typeof(string));
        }

        // 処理中画面（WPF）のキャンセル押下状態：処理中画面が開いている時だけ読む
        private static bool WaitCancelFlag()
        {
            // Reads the shared wait window's cancel state; CancelCheck calls this only after
            // confirming the window is open.
            if (Common.Wait.CancelFlag.Equals(true))
            {
                return true;
            }
            return false;
        }

        // 処理中画面（WPF）を印刷中の表示にする：処理中画面が開いている時だけ呼ぶ
        private static void WaitPrintMessage()
        {
            // Shows the printing message on the shared wait window.
            Common.Wait.Messege = "印刷中";
            // Sets CancelUse to false on the wait window during printing.
            Common.Wait.CancelUse = false;
        }

        /// --------------------------------------------------------------------
        /// <summary>
        /// キャンセルキー判定を行う
        /// </summary>
        /// <returns>判定結果（True：キャンセル、False：継続）</returns>
        /// --------------------------------------------------------------------
        private bool CancelCheck()
        {
            // Stays false when the wait window is closed; the && short-circuit keeps Common.Wait
            // from being read in that case.
            bool RetBool = false;

            try
            {
                // キャンセルされた場合
                if (Common.WaitWindowOpenFlg && WaitCancelFlag())
                {
                    // Records the cancel in the instance flag, so the caller can tell a cancel
                    // from an empty result or an error after a false return.
                    _CancelFlag = true;
                    RetBool = true;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }

            return RetBool;
        }
    }
}
