/*
 * Runs one race analysis. It loads the race's entrants, then for each entrant fetches its past
 * results from the first day of the previous year up to the race date. Both go into an
 * AnalyzeCommon table laid out by Target and Item, and are aggregated by the statistic chosen in
 * Result. The setters must be filled before AnalyzeRaceExecute runs. The finished table is
 * relabelled, given a unit-suffixed title and handed to Common.PrintoutList. Cancellation is
 * polled from the shared wait window between steps, and CancelFlag and NoDataFlag tell the caller
 * why a false return happened.
 */
using System;
using System.Collections.Generic;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    class AnalyzeRace
    {
        #region 宣言部

        private JVData_Struct.RACE_ID _RaceId;
        private string _RaceName;
        private Common.AnalyzeTarget _AnalyzeTarget;
        private string _TargetName;
        private Common.AnalyzeItem _AnalyzeItem;
        private string _ItemName;
        private Common.AnalyzeResult _AnalyzeResult;
        private string _ResultName;
        /// <summary>
        /// Set by CancelCheck or overwritten by PrintoutList's out parameter; callers read it after
        /// a false return to tell a cancel apart from other failures.
        /// </summary>
        private bool _CancelFlag;
        /// <summary>
        /// Starts true, so a false return before any lookup reads as no data. It is cleared once
        /// entrants load, or when a lookup fails with a status other than no-error or not-found.
        /// </summary>
        private bool _NoDataFlag = true;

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

        public Common.AnalyzeTarget Target
        {
            set
            {
                this._AnalyzeTarget = value;
            }
        }

        public string TargetName
        {
            set
            {
                this._TargetName = value;
            }
        }

        public Common.AnalyzeItem Item
        {
            set
            {
                this._AnalyzeItem = value;
            }
        }

        public string ItemName
        {
            set
            {
                this._ItemName = value;
            }
        }

        public Common.AnalyzeResult Result
        {
            set
            {
                this._AnalyzeResult = value;
            }
        }

        public string ResultName
        {
            set
            {
                this._ResultName = value;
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
        public AnalyzeRace()
        {
            try
            {
                this._RaceId.Year = "";
                this._RaceId.MonthDay = "";
                this._RaceId.JyoCD = "";
                this._RaceId.Nichiji = "";
                this._RaceId.Kaiji = "";
                this._RaceId.RaceNum = "";
                this._AnalyzeTarget = Common.AnalyzeTarget.Racehorse;
                this._AnalyzeItem = Common.AnalyzeItem.RaceCourse;
                this._AnalyzeResult = Common.AnalyzeResult.ArrivalFrequency;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// レース分析実行
        /// </summary>
        public bool AnalyzeRaceExecute()
        {
            bool ret = false;

            List<JVData_Struct.JV_SE_RACE_UMA> tmpJV_SE_DATA = null;
            List<JVData_Struct.JV_SE_RACE_UMA> tmpJV_SE_Data = null;

            AnalyzeCommon aCom = new AnalyzeCommon();

            // The constructor leaves Year as "", on which int.Parse throws FormatException, so
            // RaceID must be set before this method. This parse also runs outside the try block.
            int tmpYear = int.Parse(this._RaceId.Year);
            // Separate from the field of the same name: it becomes true once any entrant has past
            // results, and if it stays false the run ends as no data.
            bool NoDataFlag = false;

            string strWareki;
            string strAnalyzeName;
            Dictionary<string, string> dicPrintTitle;

            try
            {

                // A false return with NO_ERR or ERR_DATA_NOT_FOUND means the race simply has no
                // entrants, so NoDataFlag is true; any other status is an error and leaves it
                // false.
                if (Common.AppJRAVAN.GfnGetJvSeRaceUmaData(this._RaceId, ref tmpJV_SE_DATA) == false)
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
                // A cancel returns ret, which is still false; the caller separates this case from
                // a failure through CancelFlag.
                if (this.CancelCheck())
                {
                    return ret;
                }

                if (tmpJV_SE_DATA.Equals(null))
                {
                    return false;
                }

                // Entrants were found, so from here on a false return is not reported as no data
                // unless the check after the loop says so.
                this._NoDataFlag = false;

                // The past-results window starts on "0101" of the year before the race, so a Year
                // of 10 gives a start year of "0009". A year of 0 is left as is, so the four-digit
                // format never produces a minus sign.
                if (!tmpYear.Equals(0))
                {
                    tmpYear--;
                }

                //テーブル作成
                aCom.CreateAnalyzeTable(this._AnalyzeTarget, this._AnalyzeItem, AnalyzeCommon.geColNameType.Name);

                // Each entrant gets its own table row before its past results are aggregated into
                // it.
                foreach (JVData_Struct.JV_SE_RACE_UMA raceData in tmpJV_SE_DATA)
                {
                    if (this.CancelCheck())
                    {
                        return ret;
                    }

                    aCom.RowAdd(raceData);

                    // The previous entrant's list is emptied and dropped before the next lookup,
                    // so its results are not reused for this entrant.
                    if (tmpJV_SE_Data != null)
                    {
                        tmpJV_SE_Data.Clear();
                        tmpJV_SE_Data = null;
                    }

                    // Fetches this entrant's results between the window start and the race's Year
                    // and MonthDay. A not-found status lets the loop go on to the analysis call;
                    // any other failure status aborts with NoDataFlag false.
                    if (aCom.GfnGetJvSeRaceData(tmpYear.ToString("0000"), "0101", this._RaceId.Year, this._RaceId.MonthDay, raceData, ref tmpJV_SE_Data, false) == false)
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
                        Common.ConsoleWrite(tmpJV_SE_Data.Count.ToString() + Environment.NewLine);
                    }

                    if (this.CancelCheck())
                    {
                        return ret;
                    }

                    // Every Analyze method gets the entrant and its past results. The six
                    // rate-style results share one method, which is told which one to compute by
                    // the enum value. A Result value not listed here adds nothing.
                    switch (this._AnalyzeResult)
                    {
                        case Common.AnalyzeResult.FastTime:
                            aCom.AnalyzeFastestTime(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.AveTime:
                            aCom.AnalyzeAverageTime(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.PrizeMoney:
                            aCom.AnalyzePrizeMoney(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.ArrivalFrequency:
                        case Common.AnalyzeResult.AveArrivalOrder:
                        case Common.AnalyzeResult.WinRate:
                        case Common.AnalyzeResult.LinkageRate:
                        case Common.AnalyzeResult.DoubleWinRate:
                        case Common.AnalyzeResult.WinLinkDoubleRate:
                            aCom.AnalyzeArrivalFrequencyEtc(raceData, tmpJV_SE_Data, this._AnalyzeResult);
                            break;
                        case Common.AnalyzeResult.AvePopularity:
                            aCom.AnalyzeAvePopularity(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.MaxOdds:
                            aCom.AnalyzeMaxOdds(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.MinOdds:
                            aCom.AnalyzeMinOdds(raceData, tmpJV_SE_Data);
                            break;
                        case Common.AnalyzeResult.AveOdds:
                            aCom.AnalyzeAveOdds(raceData, tmpJV_SE_Data);
                            break;
                    }

                    // Records that at least one entrant produced past results; this is checked
                    // once the loop ends.
                    if (tmpJV_SE_Data != null)
                    {
                        NoDataFlag = true;
                        this._NoDataFlag = false;
                    }
                }

                if (this.CancelCheck())
                {
                    return ret;
                }

                // When no entrant had past results, nothing is printed and the caller sees a
                // no-data result.
                if (NoDataFlag.Equals(false))
                {
                    this._NoDataFlag = true;
                    return false;
                }

                // Only while the wait window is open, its text switches to the printing message
                // and its cancel button is disabled.
                if (Common.WaitWindowOpenFlg)
                {
                    WaitPrintMessage();
                }

                //出力前整形・体裁変更
                aCom.ColInitNameLastMove(aCom.AnalyzeTable);
                aCom.NoDataColDelete(this._AnalyzeItem);

                strWareki = "";

                // Picks the unit suffix appended to the result title: yen for prize money, place
                // for average order, percent for the four rates, rank for popularity, and times
                // for the three odds results. Results not listed, such as fastest or average time,
                // keep an empty suffix.
                switch (this._AnalyzeResult)
                {
                    case Common.AnalyzeResult.PrizeMoney:
                        strWareki = "(円)";
                        break;
                    case Common.AnalyzeResult.AveArrivalOrder:
                        strWareki = "(着)";
                        break;
                    case Common.AnalyzeResult.WinRate:
                    case Common.AnalyzeResult.LinkageRate:
                    case Common.AnalyzeResult.DoubleWinRate:
                    case Common.AnalyzeResult.WinLinkDoubleRate:
                        strWareki = "(%)";
                        break;
                    case Common.AnalyzeResult.AvePopularity:
                        strWareki = "(番)";
                        break;
                    case Common.AnalyzeResult.MinOdds:
                    case Common.AnalyzeResult.AveOdds:
                    case Common.AnalyzeResult.MaxOdds:
                        strWareki = "(倍)";
                        break;
                }

                // The renames go by index and run before RemoveAt(2), so index 3 still means the
                // fourth original column; removing first would shift that column to index 2.
                aCom.AnalyzeTable.Columns[0].ColumnName = "枠番";
                aCom.AnalyzeTable.Columns[1].ColumnName = "馬番";
                aCom.AnalyzeTable.Columns[3].ColumnName = "名称";
                aCom.AnalyzeTable.Columns.RemoveAt(2);

                //印刷処理
                strAnalyzeName = "レース分析" + ((int)this._AnalyzeTarget).ToString() + this._RaceId.Year +
                                this._RaceId.MonthDay + this._RaceId.JyoCD + this._RaceId.Kaiji + this._RaceId.Nichiji +
                                this._RaceId.RaceNum + ((int)this._AnalyzeItem).ToString() + ((int)this._AnalyzeResult).ToString();

                // タイトル
                dicPrintTitle = new Dictionary<string, string>();
                // Title values are keyed by the field names they fill on the printout; the result
                // title carries the unit suffix chosen above.
                dicPrintTitle.Add("txtRaceName", this._RaceName);
                dicPrintTitle.Add("txtTargetName", this._TargetName);
                dicPrintTitle.Add("txtItemName", this._ItemName);
                dicPrintTitle.Add("txtResultName", this._ResultName + strWareki);

                // PrintoutList's result becomes the return value, and its out parameter overwrites
                // _CancelFlag. Fastest-time values are left-aligned; every other result is
                // right-aligned.
                ret = Common.PrintoutList(Common.AnalyzeContent.RaceAnalyze, strAnalyzeName, dicPrintTitle,
                                          aCom.AnalyzeTable, out this._CancelFlag,
                                          (this._AnalyzeResult == Common.AnalyzeResult.FastTime ?
                                           Common.HAlign.LEFT : Common.HAlign.RIGHT));
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return ret;
        }

        #endregion

        #region 非公開メソッド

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
                // cancel is latched in _CancelFlag so the caller can read it after the false
                // return.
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
