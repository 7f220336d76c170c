/*
 * Fetches payout records for a date range and course code, aggregates them into maximum, minimum,
 * total and count per bet type, and prints the result. The setters (Target, DateFrom, DateTo,
 * DateString, JyoCd, JyoNm) must be filled before AnalyzeRaceCourseBettingTicketExecute runs.
 * Execute queries the payouts and builds an analysis table through AnalyzeCommonRaceCourse.
 * BettingTicketAggregate then feeds every paid entry through the SetBettingTicket_INFO1..4 helpers
 * into SetBettingTicket, and the table is sent to Common.APrint with header values. CancelCheck
 * runs between stages, and the caller reads CancelFlag and NoDataFlag afterwards to tell a cancel,
 * an empty result and a failure apart.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    class AnalyzeRaceBettingTicket
    {
        /// <summary>
        /// RaceCourseの馬券情報
        /// </summary>
        private struct RaceCourseBettingTicket
        {
            /// <summary>
            /// Running aggregate for one bet type. A MaxPay or MinPay of 0 means no pay has been
            /// recorded yet, and PayConut is the number of paid entries added.
            /// </summary>
            public long MaxPay;
            public long MinPay;
            public double SumPay;
            public long PayConut;
        }

        #region プロパティー

        private Common.AnalyzeTargetRaceCourse _AnalyzeTargetRaceCourse;      //目標競馬場
        /// <summary>
        /// _DateFrom and _DateTo are passed as-is to the payout query and also appended to the
        /// print document name, while _DateString is only shown in the printed header.
        /// </summary>
        private string _DateFrom;         //対象年月日開始
        private string _DateTo;         //対象年月日終了
        private string _DateString;         //対象年月日表記
        private string _JyoCd;         //場コード
        private string _JyoNm;         //場名称
        /// <summary>
        /// Set to true by CancelCheck or by a cancelled print, and nothing in this class sets it
        /// back to false.
        /// </summary>
        private bool _CancelFlag;       //中止フラグ

        public Common.AnalyzeTargetRaceCourse Target
        { set { _AnalyzeTargetRaceCourse = value; } }

        public string DateFrom
        { set { _DateFrom = value; } }

        public string DateTo
        { set { _DateTo = value; } }

        public string DateString
        { set { _DateString = value; } }

        public string JyoCd
        { set { _JyoCd = value; } }

        public string JyoNm
        { set { _JyoNm = value; } }

        public bool CancelFlag
        { get { return _CancelFlag; } }

        public bool NoDataFlag
        { get { return _NoDataFlag; } }
        /// <summary>
        /// Starts true. It becomes false once payout data is found, or when the query fails with an
        /// error status other than no-error or data-not-found.
        /// </summary>
        private bool _NoDataFlag = true;
        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalyzeRaceBettingTicket()
        {
            try
            {
                // Target defaults to the betting-ticket analysis, and the string fields start
                // empty rather than null so they can be concatenated and passed to the query.
                _AnalyzeTargetRaceCourse = Common.AnalyzeTargetRaceCourse.BettingTicket;
                _DateFrom = "";
                _DateTo = "";
                _DateString = "";
                _JyoCd = "";
                _JyoNm = "";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 馬券ごとの的中情報
        /// 
        /// </summary>
        public bool AnalyzeRaceCourseBettingTicketExecute()
        {
            // Stays false on every early return (no data, cancel, missing table, print error); it
            // becomes true only when printing ends with NO_ERR.
            bool blnReturn = false;
            AnalyzeCommonRaceCourse comDataCourse = new AnalyzeCommonRaceCourse();
            System.Data.DataTable buffTable = null;
            List<JVData_Struct.JV_HR_PAY> lsPayData = null;

            try
            {
                #region 配当情報取得
                // When the query fails, the status separates "nothing to analyse" (NoDataFlag
                // true) from a real error (NoDataFlag false). Both paths return false.
                if (!Common.AppJRAVAN.GfnGetJvHrPayDataDayFromTo(_DateFrom, _DateTo, _JyoCd, ref lsPayData))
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

                if (CancelCheck())
                {
                    return blnReturn;
                }

                if (lsPayData.Equals(null))
                {
                    return false;
                }
                else
                {
                    // Data exists, so the caller must not report this run as empty even if a later
                    // step fails.
                    this._NoDataFlag = false;
                }
                #endregion
                #region テーブル作成
                // The table has to be created and its row added before BettingTicketAggregate,
                // because SetBettingTicket writes into that row.
                comDataCourse.CreateAnalyzeTable(_AnalyzeTargetRaceCourse);
                comDataCourse.RowAdd(_AnalyzeTargetRaceCourse);
                if (CancelCheck())
                {
                    return blnReturn;
                }
                #endregion

                #region 馬券情報集計
                this.BettingTicketAggregate(comDataCourse, ref lsPayData);
                #endregion
                if (CancelCheck())
                {
                    return blnReturn;
                }

                // buffTable receives the aggregated rows that become the printed list.
                if (!comDataCourse.GetBettingTicketDataTable(ref buffTable))
                {
                    return false;
                }

                #region 印刷処理
                // From here on the wait window is in printing mode with cancel disabled, so
                // cancellation can only come back as the printer's CANCEL status.
                if (Common.WaitWindowOpenFlg)
                {
                    WaitPrintMessage();
                }

                //印刷ページフォーマットと項目情報
                string[] tmpHeaderInfo = new string[1];
                string[][] tmpItemInfo = new string[1][];
                // The single-element arrays let GetPrintFormatData write the page format into
                // index 0 and replace tmpItemInfo[0] by reference.
                this.GetPrintFormatData(Properties.Resources.AnalyzeRaceBettingTicket, ref tmpHeaderInfo, ref tmpItemInfo[0]);

                //印刷ヘッダー情報
                DataTable tmpHeaderTable = new DataTable();
                DataRow tmpHeaderRow = null;
                // The header table is a list of name/value pairs: one row for the date caption and
                // one for the course name.
                tmpHeaderTable.Columns.Add("ItemName", typeof(string));
                tmpHeaderTable.Columns.Add("Value", typeof(string));

                tmpHeaderRow = tmpHeaderTable.NewRow();
                tmpHeaderRow["ItemName"] = "txtDate";
                tmpHeaderRow["Value"] = _DateString;
                tmpHeaderTable.Rows.Add(tmpHeaderRow);
                tmpHeaderRow = null;
                tmpHeaderRow = tmpHeaderTable.NewRow();
                tmpHeaderRow["ItemName"] = "txtJyoName";
                tmpHeaderRow["Value"] = _JyoNm;
                tmpHeaderTable.Rows.Add(tmpHeaderRow);
                tmpHeaderRow = null;
                //印刷実行
                Common.APrint.DocumentName = "競馬場（馬券別配当）" + _JyoCd + _DateFrom + _DateTo;
                Common.APrint.PrintData = tmpHeaderTable;
                Common.APrint.PrintListData = buffTable;
                Common.APrint.PrintMode = Common.GazouOutKbn;
                Common.APrint.PrintFormatItemInfo = tmpItemInfo[0];
                Common.APrint.PrintFormatPageInfo = tmpHeaderInfo[0];
                Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                Common.APrint.WarningPageCheck = true;
                Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;
                Common.APrint.ScreenFactor = Common.ScreenFactor;
                // PrintOut's result is kept in Common.OutputFilePaths whatever the outcome, and
                // the error code is inspected next.
                Common.OutputFilePaths = Common.APrint.PrintOut();
                switch (Common.APrint.ErrCode)
                {
                    case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                        blnReturn = true;
                        Common.OutputFileOtherCreate = Common.APrint.OtherFileCreate;
                        break;
                    case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                        _CancelFlag = true;
                        blnReturn = false;
                        break;
                    // Any other status leaves blnReturn false and logs the exception text if there
                    // is one, otherwise the printer's error message.
                    default:
                        if (Common.APrint.Exception == null)
                        { Common.LM.ErrLog(Common.APrint.ErrMessage); }
                        else
                        { Common.LM.ErrLog(Common.APrint.Exception.ToString()); }
                        break;
                }
                #endregion
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return blnReturn;
        }

        /// <summary>
        /// 馬券集計
        /// </summary>
        /// <param name="acomRc"></param>
        /// <param name="Data"></param>
        private void BettingTicketAggregate(AnalyzeCommonRaceCourse acomRc, ref List<JVData_Struct.JV_HR_PAY> Data)
        {
            //馬券情報
            RaceCourseBettingTicket[] bettingtiktPay = new RaceCourseBettingTicket[8];
            //リセット
            try
            {
                // Clears the aggregate slots before accumulation so every bet type starts from the
                // "no pay yet" state of zero.
                for (int i = 1; i < bettingtiktPay.Length; i++)
                {
                    bettingtiktPay[i].MaxPay = 0;
                    bettingtiktPay[i].MinPay = 0;
                    bettingtiktPay[i].SumPay = 0;
                    bettingtiktPay[i].PayConut = 0;
                }

                // For each payout record, every array index is cast to a bet type. Single-horse
                // style arrays go to INFO1, pair combinations to INFO2, three-horse unordered to
                // INFO3 and three-horse ordered to INFO4. An index that matches no case is
                // skipped.
                for (int DataCnt = 0; DataCnt < Data.Count; DataCnt++)
                {
                    for (int BetShikibetsu = 0; BetShikibetsu < bettingtiktPay.Length; BetShikibetsu++)
                    {
                        switch ((Common.BetTicketShikibetsu)BetShikibetsu)
                        {
                            case Common.BetTicketShikibetsu.Tansyo:
                                // The slot is passed by ref because the struct is a value type;
                                // without ref only a copy would be updated and the array would
                                // keep its zeros.
                                SetBettingTicket_INFO1(Data[DataCnt].PayTansyo, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Fukusyo:
                                SetBettingTicket_INFO1(Data[DataCnt].PayFukusyo, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Wakuren:
                                SetBettingTicket_INFO1(Data[DataCnt].PayWakuren, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Umaren:
                                SetBettingTicket_INFO2(Data[DataCnt].PayUmaren, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Wide:
                                SetBettingTicket_INFO2(Data[DataCnt].PayWide, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Umatan:
                                SetBettingTicket_INFO2(Data[DataCnt].PayUmatan, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Sanrenpuku:
                                SetBettingTicket_INFO3(Data[DataCnt].PaySanrenpuku, ref bettingtiktPay[BetShikibetsu]);
                                break;

                            case Common.BetTicketShikibetsu.Sanrentan:
                                SetBettingTicket_INFO4(Data[DataCnt].PaySanrentan, ref bettingtiktPay[BetShikibetsu]);
                                break;
                        }
                    }
                }
                // Only bet types with at least one paid entry are written, using the array index
                // as the bet type identifier.
                for (int BetShikibetsu = 0; BetShikibetsu < bettingtiktPay.Length; BetShikibetsu++)
                {
                    if (bettingtiktPay[BetShikibetsu].PayConut != 0)
                    {
                        acomRc.SetBettingTicket(
                                   BetShikibetsu
                                 , bettingtiktPay[BetShikibetsu].MaxPay
                                 , bettingtiktPay[BetShikibetsu].MinPay
                                 , bettingtiktPay[BetShikibetsu].SumPay
                                 , bettingtiktPay[BetShikibetsu].PayConut);
                    }
                } 
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// type単勝
        /// </summary>
        /// <param name="pPayInft"></param>
        /// <param name="pBettingTicket"></param>
        private void SetBettingTicket_INFO1(JVData_Struct.PAY_INFO1[] pPayInft, ref RaceCourseBettingTicket pBettingTicket)
        {
            try
            {
                for (int cntItem = 0; cntItem < pPayInft.Length; cntItem++)
                {
                    // Slots with a blank or all-zero horse number are unused and are skipped. Pay
                    // is parsed as a whole number, so zero-padded text like "000150" gives 150,
                    // and non-numeric text throws and propagates.
                    if (!pPayInft[cntItem].Umaban.Trim().Equals("") && !pPayInft[cntItem].Umaban.Equals("00"))
                    {
                        SetBettingTicket(long.Parse(pPayInft[cntItem].Pay), ref pBettingTicket);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// type馬連・ワイド・馬単
        /// </summary>
        /// <param name="pPayInft"></param>
        /// <param name="pBettingTicket"></param>
        private void SetBettingTicket_INFO2(JVData_Struct.PAY_INFO2[] pPayInft, ref RaceCourseBettingTicket pBettingTicket)
        {
            try
            {
                for (int cntItem = 0; cntItem < pPayInft.Length; cntItem++)
                {
                    // Same filter as INFO1, but on a three-character combination field, so "000"
                    // marks an empty slot.
                    if (!pPayInft[cntItem].Kumi.Trim().Equals("") && !pPayInft[cntItem].Kumi.Equals("000"))
                    {
                        SetBettingTicket(long.Parse(pPayInft[cntItem].Pay), ref pBettingTicket);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// type3連複
        /// </summary>
        /// <param name="pPayInft"></param>
        /// <param name="pBettingTicket"></param>
        private void SetBettingTicket_INFO3(JVData_Struct.PAY_INFO3[] pPayInft, ref RaceCourseBettingTicket pBettingTicket)
        {
            try
            {
                for (int cntItem = 0; cntItem < pPayInft.Length; cntItem++)
                {
                    // The combination field here has four characters, so "0000" marks an empty
                    // slot.
                    if (!pPayInft[cntItem].Kumi.Trim().Equals("") && !pPayInft[cntItem].Kumi.Equals("0000"))
                    {
                        SetBettingTicket(long.Parse(pPayInft[cntItem].Pay), ref pBettingTicket);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// type3連単
        /// </summary>
        /// <param name="pPayInft"></param>
        /// <param name="pBettingTicket"></param>
        private void SetBettingTicket_INFO4(JVData_Struct.PAY_INFO4[] pPayInft, ref RaceCourseBettingTicket pBettingTicket)
        {
            try
            {
                for (int cntItem = 0; cntItem < pPayInft.Length; cntItem++)
                {
                    // The combination field here has five characters, so "00000" marks an empty
                    // slot.
                    if (!pPayInft[cntItem].Kumi.Trim().Equals("") && !pPayInft[cntItem].Kumi.Equals("00000"))
                    {
                        SetBettingTicket(long.Parse(pPayInft[cntItem].Pay), ref pBettingTicket);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ACOMセッター
        /// </summary>
        /// <param name="pBettingTicket"></param>
        private void SetBettingTicket(long pPay, ref RaceCourseBettingTicket pBettingTicket)
        {
            try
            {
                //最大値
                if (pBettingTicket.MaxPay == 0)
                {
                    pBettingTicket.MaxPay = pPay;
                }
                else
                {
                    if (pBettingTicket.MaxPay < pPay)
                    {
                        pBettingTicket.MaxPay = pPay;
                    }
                }

                //最小値
                if (pBettingTicket.MinPay == 0)
                {
                    pBettingTicket.MinPay = pPay;
                }
                else
                {
                    if (pBettingTicket.MinPay > pPay)
                    {
                        pBettingTicket.MinPay = pPay;
                    }
                }
                // SumPay is a double, so the average can be computed later without integer
                // division.
                pBettingTicket.SumPay = pBettingTicket.SumPay + pPay;
                pBettingTicket.PayConut = pBettingTicket.PayConut + 1;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// JVANの印刷フォーマットを分析し利用できる型に変換します
        /// </summary>
        /// <param name="VFormat">JVANの印刷フォーマットリソース</param>
        /// <param name="RPageInfo">印刷フォーマットページフォーマット情報</param>
        /// <param name="RItemInfo">印刷フォーマット項目情報</param>
        private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
        {
            // The resource is decoded as Shift_JIS and split on carriage return only, so a line
            // feed after it stays at the start of the next piece.
            int Count = 0;
            //フルサイズの改行データで分割
            string[] lines = System.Text.Encoding.GetEncoding("shift_jis").GetString(VFormat).Split(new string[] { "\r" }, StringSplitOptions.None);
            System.Collections.ArrayList ItemData = new System.Collections.ArrayList();

            for (Count = 0; Count < lines.Length; Count++)
            {
                // The first piece is always taken as the page format even if empty. Later empty
                // pieces are dropped, and the rest become the item list.
                if (Count == 0)
                {
                    RPageInfo[0] = lines[Count];
                }
                else
                {
                    if (lines[Count] != "")
                    {
                        ItemData.Add(lines[Count]);
                    }
                }
            }
            // RItemInfo is replaced by a new array, which is why the caller passes it by ref.
            RItemInfo = (string[])ItemData.ToArray(typeof(string));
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
        /// キャンセル判定
        /// </summary>
        /// <returns></returns>
        private bool CancelCheck()
        {
            bool retCan = false;
            try
            {
                // The open-window check comes first, so Common.Wait is read only while the wait
                // window exists. A detected cancel is also recorded in _CancelFlag for the caller.
                if (Common.WaitWindowOpenFlg && WaitCancelFlag())
                {
                    _CancelFlag = true;
                    retCan = true;
                }
                return retCan;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
