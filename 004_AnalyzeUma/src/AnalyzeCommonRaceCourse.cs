/*
 * Builds and fills a per-racecourse results table for one breakdown kind: win-odds band,
 * popularity, frame, FootQuality, or betting-ticket payouts. The caller first calls
 * CreateAnalyzeTable to choose the kind and column layout. It then calls RowAdd to seed one row
 * per category, and then the Set methods to tally finishes by row code or to write payout figures
 * by row position. RateCalculation turns the tallies into percentage strings, and the Get methods
 * copy the stored table into a new display table with Japanese headers. The methods share the
 * single _dt table and the kind kept in _RowType.
 */
using System;

using System.Data;

namespace AnalyzeUma
{
    class AnalyzeCommonRaceCourse
    {
        /// <summary>
        /// Working table, null until CreateAnalyzeTable runs. Its column layout then depends on the
        /// kind passed there. SetRowData and the Get methods address columns both by position and
        /// by name, so the layout must not be reordered.
        /// </summary>
        private DataTable _dt;
        /// <summary>
        /// Kind last given to CreateAnalyzeTable. Only GetFrameOrderDataTable reads it, to pick the
        /// first column's header and the display table name.
        /// </summary>
        private Common.AnalyzeTargetRaceCourse _RowType;

        /// <summary>
        /// Starts with WinOdds as the kind and no table. CreateAnalyzeTable must therefore run
        /// before RowAdd, the Set methods, RateCalculation or the Get methods.
        /// </summary>
        public AnalyzeCommonRaceCourse()
        {
            try
            {
                _RowType = Common.AnalyzeTargetRaceCourse.WinOdds;
                _dt = null;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public void CreateAnalyzeTable(Common.AnalyzeTargetRaceCourse pRowType)
        {
            string sName = "";

            try
            {
                _RowType = pRowType;

                // The kind only chooses the label embedded in the table name. A value outside the
                // five cases leaves the label empty but still builds a table with the count
                // layout.
                switch (pRowType)
                {
                    case Common.AnalyzeTargetRaceCourse.WinOdds:
                        sName = "単勝オッズ";
                        break;
                    case Common.AnalyzeTargetRaceCourse.Popular:
                        sName = "人気";
                        break;
                    case Common.AnalyzeTargetRaceCourse.FrameOrder:
                        sName = "枠順";
                        break;
                    case Common.AnalyzeTargetRaceCourse.FootQuality:
                        sName = "脚質";
                        break;
                    case Common.AnalyzeTargetRaceCourse.BettingTicket:
                        sName = "馬券";
                        break;
                }

                _dt = new DataTable();
                _dt.TableName = "競馬場（" + sName + "）";

                // Code and Name are positions 0 and 1 in both layouts. SetRowData blanks them by
                // position and then sets them by name.
                _dt.Columns.Add("Code", typeof(string));
                _dt.Columns.Add("Name", typeof(string));

                // BettingTicket gets three payout text columns at positions 2 to 4. Every other
                // kind gets four integer tallies at positions 2 to 5 (first, second, third, other)
                // and three rate strings at positions 6 to 8. SetRowData writes these positions by
                // index.
                switch (pRowType)
                {
                    case Common.AnalyzeTargetRaceCourse.BettingTicket:
                        _dt.Columns.Add("MaxDividend", typeof(string));
                        _dt.Columns.Add("Mindividend", typeof(string));
                        _dt.Columns.Add("Averagedividend", typeof(string));
                        break;
                    default:
                        _dt.Columns.Add("OneCnt", typeof(int));
                        _dt.Columns.Add("TwoCnt", typeof(int));
                        _dt.Columns.Add("ThreeCnt", typeof(int));
                        _dt.Columns.Add("OtherCnt", typeof(int));

                        // Rates are text because RateCalculation stores them already formatted to
                        // one decimal, such as "33.3".
                        _dt.Columns.Add("WinRate", typeof(string));
                        _dt.Columns.Add("LinkageRate", typeof(string));
                        _dt.Columns.Add("DoubleWinRate", typeof(string));
                        break;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Seeds one row per category for the given kind, numbering Code from 1 and using the
        /// category label as Name. The kind should match the one given to CreateAnalyzeTable,
        /// because SetRowData fills columns by position for that layout. Calling this twice adds
        /// duplicate rows, and SetFrameOrder then updates only the first row of each code.
        /// </summary>
        public void RowAdd(Common.AnalyzeTargetRaceCourse pRowType)
        {
            string sName = "";

            try
            {
                if (!_dt.Equals(null))
                {
                    switch (pRowType)
                    {
                        case Common.AnalyzeTargetRaceCourse.WinOdds:
                            // Eight odds bands with codes 1 to 8, running from 1.9 and below up to
                            // 25.0 and above. Mapping a horse's odds to a band code is left to the
                            // caller of SetWinOdds.
                            for (int inti = 1; inti < 9; inti++)
                            {
                                switch (inti)
                                {
                                    case 1:
                                        sName = "１.９倍以下";
                                        break;
                                    case 2:
                                        sName = "２.０～２.９倍";
                                        break;
                                    case 3:
                                        sName = "３.０～４.９倍";
                                        break;
                                    case 4:
                                        sName = "５.０～７.９倍";
                                        break;
                                    case 5:
                                        sName = "８.０～１１.９倍";
                                        break;
                                    case 6:
                                        sName = "１２.０～１６.９倍";
                                        break;
                                    case 7:
                                        sName = "１７.０～２４.９倍";
                                        break;
                                    case 8:
                                        sName = "２５.０倍以上";
                                        break;
                                    default:
                                        sName = "";
                                        break;
                                }

                                SetRowData(pRowType, inti, sName);
                            }
                            break;

                        case Common.AnalyzeTargetRaceCourse.FrameOrder:
                            // Eight frames with codes 1 to 8, one per frame number.
                            for (int inti = 1; inti < 9; inti++)
                            {
                                switch (inti)
                                {
                                    case 1:
                                        sName = "１枠";
                                        break;
                                    case 2:
                                        sName = "２枠";
                                        break;
                                    case 3:
                                        sName = "３枠";
                                        break;
                                    case 4:
                                        sName = "４枠";
                                        break;
                                    case 5:
                                        sName = "５枠";
                                        break;
                                    case 6:
                                        sName = "６枠";
                                        break;
                                    case 7:
                                        sName = "７枠";
                                        break;
                                    case 8:
                                        sName = "８枠";
                                        break;
                                    default:
                                        sName = "";
                                        break;
                                }

                                SetRowData(pRowType, inti, sName);
                            }
                            break;

                        case Common.AnalyzeTargetRaceCourse.Popular:
                            // Seven rows: codes 1 to 5 are single ranks, code 6 groups ranks 6 to
                            // 9, and code 7 covers rank 10 and below. A caller must fold a rank
                            // into these codes before calling SetPopular.
                            for (int inti = 1; inti < 8; inti++)
                            {
                                switch (inti)
                                {
                                    case 1:
                                        sName = "１番人気";
                                        break;
                                    case 2:
                                        sName = "２番人気";
                                        break;
                                    case 3:
                                        sName = "３番人気";
                                        break;
                                    case 4:
                                        sName = "４番人気";
                                        break;
                                    case 5:
                                        sName = "５番人気";
                                        break;
                                    case 6:
                                        sName = "６～９番人気";
                                        break;
                                    case 7:
                                        sName = "１０番人気以下";
                                        break;
                                    default:
                                        sName = "";
                                        break;
                                }

                                SetRowData(pRowType, inti, sName);
                            }
                            break;
                        case Common.AnalyzeTargetRaceCourse.FootQuality:
                            // Five FootQuality categories; code 5 is the catch-all.
                            for (int inti = 1; inti < 6; inti++)
                            {
                                switch (inti)
                                {
                                    case 1:
                                        sName = "逃げ";
                                        break;
                                    case 2:
                                        sName = "先行";
                                        break;
                                    case 3:
                                        sName = "差し";
                                        break;
                                    case 4:
                                        sName = "追込";
                                        break;
                                    case 5:
                                        sName = "その他";
                                        break;
                                    default:
                                        sName = "";
                                        break;
                                }

                                SetRowData(pRowType, inti, sName);
                            }
                            break;
                        case Common.AnalyzeTargetRaceCourse.BettingTicket:
                            // The loop starts at 0, but 0 falls to the default empty label, which
                            // SetRowData skips. The table therefore holds eight ticket rows with
                            // codes 1 to 8, and row position 0 holds code 1. SetBettingTicket's
                            // pIndex counts by this position.
                            for (int inti = 0; inti < 9; inti++)
                            {
                                switch (inti)
                                {
                                    case 1:
                                        sName = "単勝";
                                        break;
                                    case 2:
                                        sName = "複勝";
                                        break;
                                    case 3:
                                        sName = "枠連";
                                        break;
                                    case 4:
                                        sName = "馬連";
                                        break;
                                    case 5:
                                        sName = "ワイド";
                                        break;
                                    case 6:
                                        sName = "馬単";
                                        break;
                                    case 7:
                                        sName = "３連複";
                                        break;
                                    case 8:
                                        sName = "３連単";
                                        break;
                                    default:
                                        sName = "";
                                        break;
                                }

                                SetRowData(pRowType, inti, sName);
                            }
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Builds one row with default values and appends it. A blank or whitespace-only name adds
        /// nothing. The column positions used here are tied to the layouts made by
        /// CreateAnalyzeTable.
        /// </summary>
        private void SetRowData(Common.AnalyzeTargetRaceCourse pRowType, int Code, string RowName)
        {
            DataRow dr = null;

            try
            {
                if (_dt != null &&
                    !RowName.Trim().Equals(""))
                {
                    dr = _dt.NewRow();

                    for (int i = 0; i < 2; i++)
                    {
                        dr[i] = "";
                    }

                    switch (pRowType)
                    {
                        case Common.AnalyzeTargetRaceCourse.BettingTicket:
                            // Payout cells start as empty text until SetBettingTicket fills them.
                            for (int i = 2; i < _dt.Columns.Count; i++)
                            {
                                dr[i] = "";
                            }
                            break;

                        case Common.AnalyzeTargetRaceCourse.WinOdds:
                        case Common.AnalyzeTargetRaceCourse.FrameOrder:
                        case Common.AnalyzeTargetRaceCourse.Popular:
                        case Common.AnalyzeTargetRaceCourse.FootQuality:
                            // Tallies at positions 2 to 5 start at 0, so SetFrameOrder can parse
                            // and increment them. WinRate at position 6 starts empty, while
                            // LinkageRate and DoubleWinRate start as "0". A Get call made before
                            // RateCalculation shows these raw values.
                            for (int i = 2; i < 6; i++)
                            {
                                dr[i] = 0;
                            }

                            dr[6] = "";

                            for (int i = 7; i < _dt.Columns.Count; i++)
                            {
                                dr[i] = "0";
                            }
                            break;
                    }

                    // Code goes into a string column, so it is stored as text: 3 becomes "3".
                    // SetFrameOrder compares against that exact text, so a code such as "03" would
                    // not match.
                    dr["Code"] = Code;
                    dr["Name"] = RowName;

                    _dt.Rows.Add(dr);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Adds one finish to the first row whose Code text equals Code. Juni 1, 2 or 3 increments
        /// that place's tally, and any other value, including 0 or a negative, increments OtherCnt.
        /// An unknown code changes nothing. The cell is re-parsed from text each time, so it must
        /// hold an integer. All four count kinds share this method because they use the same
        /// columns.
        /// </summary>
        public void SetFrameOrder(string Code, int Juni)
        {
            try
            {
                for (int i = 0; i < _dt.Rows.Count; i++)
                {
                    if (_dt.Rows[i]["Code"].ToString().Equals(Code))
                    {
                        switch (Juni)
                        {
                            case 1:
                                _dt.Rows[i]["OneCnt"] = long.Parse(_dt.Rows[i]["OneCnt"].ToString()) + 1;
                                break;

                            case 2:
                                _dt.Rows[i]["TwoCnt"] = long.Parse(_dt.Rows[i]["TwoCnt"].ToString()) + 1;
                                break;

                            case 3:
                                _dt.Rows[i]["ThreeCnt"] = long.Parse(_dt.Rows[i]["ThreeCnt"].ToString()) + 1;
                                break;

                            default:
                                _dt.Rows[i]["OtherCnt"] = long.Parse(_dt.Rows[i]["OtherCnt"].ToString()) + 1;
                                break;
                        }
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Win-odds tallies use the same columns as frame tallies, so this only forwards. Code is
        /// the band code assigned by RowAdd.
        /// </summary>
        public void SetWinOdds(string Code, int Juni)
        {
            try
            {
                SetFrameOrder(Code, Juni);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Forwards to SetFrameOrder; Code is the popularity code 1 to 7 from RowAdd.
        /// </summary>
        public void SetPopular(string Code, int Juni)
        {
            try
            {
                SetFrameOrder(Code, Juni);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Forwards to SetFrameOrder; Code is the FootQuality code 1 to 5 from RowAdd.
        /// </summary>
        public void SetFootQuality(string Code, int Juni)
        {
            try
            {
                SetFrameOrder(Code, Juni);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Writes formatted payouts into the row at position pIndex, which is a position and not a
        /// Code. The average is pSumPay divided by pPayConut. All three values are formatted with
        /// thousands separators and no decimals: a sum of 4500 over 4 payouts gives 1125, printed
        /// as "1,125". With a zero count the double division yields infinity or NaN instead of
        /// throwing.
        /// </summary>
        public void SetBettingTicket(int pIndex, long pMaxPay, long pMinPay, double pSumPay, long pPayConut)
        {
            double dblAverage = 0;

            try
            {
                dblAverage = pSumPay / pPayConut;

                _dt.Rows[pIndex]["MaxDividend"] = string.Format("{0:#,0}", pMaxPay);
                _dt.Rows[pIndex]["Mindividend"] = string.Format("{0:#,0}", pMinPay);
                _dt.Rows[pIndex]["Averagedividend"] = string.Format("{0:#,0}", dblAverage);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Turns each row's tallies into percentages of its total runs, rounded to one decimal with
        /// halves away from zero and stored as text. WinRate counts firsts, LinkageRate counts
        /// firsts plus seconds, and DoubleWinRate counts the top three. Example: tallies 2,1,1,6
        /// give a total of 10 and rates 20.0, 30.0 and 40.0. This only fits the count layouts,
        /// since it reads OneCnt through OtherCnt by name.
        /// </summary>
        public void RateCalculation()
        {
            int nCnt1 = 0;
            int nCnt2 = 0;
            int nCnt3 = 0;
            int nCntOther = 0;
            int nCntTotal = 0;
            double dblRate1 = 0;
            double dblRate2 = 0;
            double dblRate3 = 0;

            try
            {
                if (!_dt.Equals(null))
                {
                    for (int inti = 0; inti < _dt.Rows.Count; inti++)
                    {
                        nCnt1 = 0;
                        nCnt2 = 0;
                        nCnt3 = 0;
                        nCntOther = 0;
                        nCntTotal = 0;
                        dblRate1 = 0;
                        dblRate2 = 0;
                        dblRate3 = 0;

                        nCnt1 = int.Parse(_dt.Rows[inti]["OneCnt"].ToString());
                        nCnt2 = int.Parse(_dt.Rows[inti]["TwoCnt"].ToString());
                        nCnt3 = int.Parse(_dt.Rows[inti]["ThreeCnt"].ToString());
                        nCntOther = int.Parse(_dt.Rows[inti]["OtherCnt"].ToString());
                        nCntTotal = nCnt1 + nCnt2 + nCnt3 + nCntOther;

                        // Rows with no runs keep "0" in all three rates instead of dividing by
                        // zero.
                        _dt.Rows[inti]["WinRate"] = "0";
                        _dt.Rows[inti]["LinkageRate"] = "0";
                        _dt.Rows[inti]["DoubleWinRate"] = "0";

                        if (!nCntTotal.Equals(0))
                        {
                            // Casting to double before dividing avoids integer division, which
                            // would turn 1 of 3 into 0 instead of 33.3.
                            dblRate1 = (double)nCnt1 / nCntTotal * 100;
                            dblRate1 = Math.Round(dblRate1, 1, MidpointRounding.AwayFromZero);
                            dblRate2 = (double)(nCnt1 + nCnt2) / nCntTotal * 100;
                            dblRate2 = Math.Round(dblRate2, 1, MidpointRounding.AwayFromZero);
                            dblRate3 = (double)(nCnt1 + nCnt2 + nCnt3) / nCntTotal * 100;
                            dblRate3 = Math.Round(dblRate3, 1, MidpointRounding.AwayFromZero);

                            _dt.Rows[inti]["WinRate"] = dblRate1.ToString("0.0");
                            _dt.Rows[inti]["LinkageRate"] = dblRate2.ToString("0.0");
                            _dt.Rows[inti]["DoubleWinRate"] = dblRate3.ToString("0.0");
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Copies the count table into a new five-column display table for any of the four count
        /// kinds. The columns are the label, the four tallies joined with commas, and the three
        /// rate strings as stored, so RateCalculation should run first. dtResult is replaced only
        /// on the path that returns true. The header comes from _RowType.
        /// </summary>
        public bool GetFrameOrderDataTable(ref DataTable dtResult)
        {
            bool bRes = false;
            DataTable dtMyTable = new DataTable();
            DataRow dr = null;
            string Hdr = "";

            try
            {
                if (!_dt.Equals(null))
                {
                    switch (_RowType)
                    {
                        case Common.AnalyzeTargetRaceCourse.FootQuality:
                            Hdr = "脚質";
                            break;

                        case Common.AnalyzeTargetRaceCourse.FrameOrder:
                            Hdr = "枠順";
                            break;

                        case Common.AnalyzeTargetRaceCourse.Popular:
                            Hdr = "人気";
                            break;

                        case Common.AnalyzeTargetRaceCourse.WinOdds:
                            Hdr = "単勝オッズ";
                            break;
                    }

                    dtMyTable.TableName = "競馬場（" + Hdr + "別成績）";

                    dtMyTable.Columns.Add(Hdr, typeof(string));
                    dtMyTable.Columns.Add("着度数", typeof(string));
                    dtMyTable.Columns.Add("勝率", typeof(string));
                    dtMyTable.Columns.Add("連対率", typeof(string));
                    dtMyTable.Columns.Add("複勝率", typeof(string));

                    for (int i = 0; i < _dt.Rows.Count; i++)
                    {
                        dr = null;
                        dr = dtMyTable.NewRow();

                        dr[0] = _dt.Rows[i]["Name"].ToString();
                        // The tallies become one text cell; for example "2,1,1,6" means two wins,
                        // one second, one third and six others.
                        dr[1] = _dt.Rows[i]["OneCnt"].ToString() + "," + _dt.Rows[i]["TwoCnt"].ToString() + "," + _dt.Rows[i]["ThreeCnt"].ToString() + "," + _dt.Rows[i]["OtherCnt"].ToString();
                        dr[2] = _dt.Rows[i]["WinRate"].ToString();
                        dr[3] = _dt.Rows[i]["LinkageRate"].ToString();
                        dr[4] = _dt.Rows[i]["DoubleWinRate"].ToString();

                        dtMyTable.Rows.Add(dr);
                    }

                    dtResult = dtMyTable;
                    bRes = true;
                }

                return bRes;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Forwards to the shared method, which picks the header from _RowType. The result
        /// therefore follows the kind given to CreateAnalyzeTable, not this method's name.
        /// </summary>
        public bool GetWinOddsDataTable(ref DataTable dtResult)
        {
            try
            {
                return GetFrameOrderDataTable(ref dtResult);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same forwarding as GetWinOddsDataTable; the header still comes from _RowType.
        /// </summary>
        public bool GetPopularDataTable(ref DataTable dtResult)
        {
            try
            {
                return GetFrameOrderDataTable(ref dtResult);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same forwarding as GetWinOddsDataTable; the header still comes from _RowType.
        /// </summary>
        public bool GetFootQualityDataTable(ref DataTable dtResult)
        {
            try
            {
                return GetFrameOrderDataTable(ref dtResult);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Copies the BettingTicket table into a four-column display table: ticket label, then
        /// maximum, minimum and average payout, each already formatted by SetBettingTicket. Rows
        /// never passed to SetBettingTicket show empty text. This needs the BettingTicket layout,
        /// because it reads the payout columns by name.
        /// </summary>
        public bool GetBettingTicketDataTable(ref DataTable dtResult)
        {
            bool bRes = false;
            DataTable dtMyTable = new DataTable();
            DataRow dr = null;
            string Hdr = "馬券種類";

            try
            {
                if (!_dt.Equals(null))
                {
                    dtMyTable.TableName = "競馬場（馬券別配当）";

                    dtMyTable.Columns.Add(Hdr, typeof(string));
                    dtMyTable.Columns.Add("最高配当", typeof(string));
                    dtMyTable.Columns.Add("最低配当", typeof(string));
                    dtMyTable.Columns.Add("平均配当", typeof(string));

                    for (int i = 0; i < _dt.Rows.Count; i++)
                    {
                        dr = null;
                        dr = dtMyTable.NewRow();

                        dr[0] = _dt.Rows[i]["Name"].ToString();
                        dr[1] = _dt.Rows[i]["MaxDividend"].ToString();
                        dr[2] = _dt.Rows[i]["Mindividend"].ToString();
                        dr[3] = _dt.Rows[i]["Averagedividend"].ToString();

                        dtMyTable.Rows.Add(dr);
                    }

                    dtResult = dtMyTable;
                    bRes = true;
                }

                return bRes;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
