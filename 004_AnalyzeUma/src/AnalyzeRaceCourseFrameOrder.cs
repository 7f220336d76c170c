/*
 * Builds the frame-number report for one race course. It loads the races held at JyoCd between
 * DateFrom and DateTo, tallies each counted entrant's finishing place under its frame 1 to 8 in an
 * AnalyzeCommonRaceCourse, computes the rates, and prints the resulting table through the shared
 * Common.APrint using the embedded AnalyzeRaceCourseFrameOrder template. The properties are set
 * before AnalyzeRaceCourseFrameOrderExecute runs. Cancellation is polled from the shared wait
 * window between steps, and CancelFlag and NoDataFlag explain a false return.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    class AnalyzeRaceCourseFrameOrder
    {
        #region 宣言部

        private Common.AnalyzeTargetRaceCourse _AnalyzeTargetRaceCourse;
        private string _DateFrom;
        private string _DateTo;
        /// <summary>
        /// Only printed as the period text on the report; the race query uses DateFrom and DateTo.
        /// </summary>
        private string _DateString;
        private string _JyoCd;
        /// <summary>
        /// Only printed as the course name on the report; the query uses JyoCd.
        /// </summary>
        private string _JyoNm;
        private bool _CancelFlag;
        /// <summary>
        /// Defaults to false and becomes true only when the race lookup fails with no error or
        /// not-found status.
        /// </summary>
        private bool _NoDataFlag;
        
        #endregion

        #region プロパティ

        public Common.AnalyzeTargetRaceCourse Target
        {
            set
            {
                this._AnalyzeTargetRaceCourse = value;
            }
        }

        public string DateFrom
        {
            set
            {
                this._DateFrom = value;
            }
        }

        public string DateTo
        {
            set
            {
                this._DateTo = value;
            }
        }

        public string DateString
        {
            set
            {
                this._DateString = value;
            }
        }

        public string JyoCd
        {
            set
            {
                this._JyoCd = value;
            }
        }
        
        public string JyoNm
        {
            set
            {
                this._JyoNm = value;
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
        public AnalyzeRaceCourseFrameOrder()
        {
            try
            {
                this._AnalyzeTargetRaceCourse = Common.AnalyzeTargetRaceCourse.FrameOrder;
                this._DateFrom = "";
                this._DateTo = "";
                this._JyoCd = "";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 競馬場分析（枠順別成績）実行
        /// </summary>
        public bool AnalyzeRaceCourseFrameOrderExecute()
        {
            bool ret = false;

            AnalyzeCommonRaceCourse aCom = new AnalyzeCommonRaceCourse();

            List<JVData_Struct.JV_RA_RACE> tmpJV_RA_Data = null;
            List<JVData_Struct.JV_SE_RACE_UMA> tmpJV_SE_Data = null;

            DataTable dtTemp = null;

            int i;

            string[] dataString;            //格納文字列格納領域
            string[][] layoutString;        //レイアウト格納領域
            DataTable tmpDt;                //データテーブル用バッファ退避領域
            DataRow tmpRow = null;          //行データ退避領域

            try
            {
                // A false return with NO_ERR or ERR_DATA_NOT_FOUND means no races were held in the
                // period, so NoDataFlag is true; any other status is an error and leaves it false.
                if (Common.AppJRAVAN.GfnGetJvRaRaceData(this._DateFrom, this._DateTo, this._JyoCd,
                                                      ref tmpJV_RA_Data) == false)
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
                // A cancel returns ret, still false; CancelFlag tells the caller it was a cancel.
                if (this.CancelCheck())
                {
                    return ret;
                }

                if (tmpJV_RA_Data.Equals(null))
                {
                    return false;
                }

                this._NoDataFlag = false;

                // Table set-up runs once, before the per-race loop adds tallies to it through
                // DataAggregate.
                aCom.CreateAnalyzeTable(this._AnalyzeTargetRaceCourse);
                aCom.RowAdd(this._AnalyzeTargetRaceCourse);

                for (i = 0; i < tmpJV_RA_Data.Count; i++)
                {
                    if (this.CancelCheck())
                    {
                        return ret;
                    }

                    // Each race's entrants are fetched by race ID and tallied at once. A race
                    // whose entrants are not found is skipped, while any other lookup error aborts
                    // the whole run with NoDataFlag false.
                    if (Common.AppJRAVAN.GfnGetJvSeRaceUmaData(tmpJV_RA_Data[i].id, ref tmpJV_SE_Data) == true)
                    {
                        DataAggregate(aCom, ref tmpJV_SE_Data);
                    }
                    else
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
                }

                // Rates are computed once, after every race has been tallied, so they cover the
                // whole period.
                aCom.RateCalculation();

                if (this.CancelCheck())
                {
                    return ret;
                }

                // If the aggregated table cannot be produced, the method returns false with
                // NoDataFlag already false, so the caller sees a failure rather than no data.
                if (aCom.GetFrameOrderDataTable(ref dtTemp).Equals(false))
                {
                    return false;
                }

                if (Common.WaitWindowOpenFlg)
                {
                    WaitPrintMessage();
                }

                // 帳票データ作成
                dataString = new string[1];
                // One-element arrays because GetPrintFormatData writes the page attributes into
                // dataString[0] and the layout lines into layoutString[0].
                layoutString = new string[1][];

                // レイアウト情報をテンプレートから取得
                GetPrintFormatData(Properties.Resources.AnalyzeRaceCourseFrameOrder, ref dataString, ref layoutString[0]);

                // 帳票データのデータテーブル（ヒープ）作成
                tmpDt = new System.Data.DataTable();
                System.Data.DataColumn strItemCol = null;
                System.Data.DataColumn strValueCol = null;

                // 表示項目の定義
                strItemCol = new System.Data.DataColumn();
                strValueCol = new System.Data.DataColumn();

                // 表示項目に列を定義
                tmpDt.Columns.Add("ItemName", strItemCol.DataType);
                // A DataColumn built without arguments has DataType String, so both columns of
                // this title table hold strings.
                tmpDt.Columns.Add("Value", strValueCol.DataType);

                // 帳票タイトルを追加
                tmpRow = tmpDt.NewRow(); //行データ作成
                tmpRow["ItemName"] = "lblTitle";
                tmpRow["Value"] = "競馬場（枠順別成績）";
                // 帳票データのデータテーブルに行を追加
                tmpDt.Rows.Add(tmpRow);
                tmpRow = null;

                // 競馬場名を追加
                tmpRow = tmpDt.NewRow(); //行データ作成
                tmpRow["ItemName"] = "lblName";
                // The aggregated table carries the course name as the header of column 0. It is
                // copied here before the rename below replaces that header.
                tmpRow["Value"] = dtTemp.Columns[0].ColumnName; //「競馬場」名称
                // 帳票データのデータテーブルに行を追加
                tmpDt.Rows.Add(tmpRow);
                tmpRow = null;

                // 2列目になってしまった「競馬場」を「項目名」に名称変更
                dtTemp.Columns[0].ColumnName = "項目名";

                // 集計対象（年月日）を追加
                tmpRow = tmpDt.NewRow(); //行データ作成
                tmpRow["ItemName"] = "txtDate";
                tmpRow["Value"] = this._DateString;
                // 帳票データのデータテーブルに行を追加
                tmpDt.Rows.Add(tmpRow);
                tmpRow = null;

                // 競馬場を追加
                tmpRow = tmpDt.NewRow(); //行データ作成
                tmpRow["ItemName"] = "txtJyoName";
                tmpRow["Value"] = this._JyoNm;
                // 帳票データのデータテーブルに行を追加
                tmpDt.Rows.Add(tmpRow);
                tmpRow = null;

                // 印刷オプションに帳票データをセット
                Common.APrint.DocumentName = "競馬場（枠順別成績）" +
                                             this._JyoCd +this._DateFrom + this._DateTo;
                Common.APrint.PrintData = tmpDt;        // 画面タイトルのデータテーブル
                Common.APrint.PrintListData = dtTemp;   // 帳票データのデータテーブル
                Common.APrint.PrintMode = Common.GazouOutKbn;         //モードを一時保存
                Common.APrint.PrintFormatItemInfo = layoutString[0];  // 帳票テンプレートを設定
                Common.APrint.PrintFormatPageInfo = dataString[0];    // 帳票用紙属性を設定
                Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                // Turns on the page-count warning with the shared default threshold.
                Common.APrint.WarningPageCheck = true;
                Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;

                // 表示倍率を設定
                Common.APrint.ScreenFactor = Common.ScreenFactor;

                // 設定状況から印刷プレビュー／印刷出力を切り分けて印刷処理を開始
                Common.OutputFilePaths = Common.APrint.PrintOut();

                // 出力エラー時のメッセージを表示
                switch (Common.APrint.ErrCode)
                {
                    // Only NO_ERR makes the method return true and copies OtherFileCreate. CANCEL
                    // sets CancelFlag, and every other code is logged, using the exception text
                    // when there is one, with ret left false.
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
            catch (Exception ex)
            {
                throw ex;
            }

            return ret;
        }

        #endregion

        #region 非公開メソッド

        /// <summary>
        /// 集計を行う
        /// </summary>
        private void DataAggregate(AnalyzeCommonRaceCourse acomRc, ref List<JVData_Struct.JV_SE_RACE_UMA> Data)
        {
            // Tallies one race's entrants by frame. For each frame 1 to 8 it scans every entry and
            // passes the finishing place of those whose IJyoCD passes GfnIJyoCDCheck, whose
            // Wakuban parses to that frame and whose KakuteiJyuni parses as an integer. Entries
            // outside frames 1 to 8, or with unparsable fields, are never counted. For example, an
            // entrant in frame 3 finishing "05" gives SetFrameOrder("3", 5). Each entry is read
            // eight times, once per frame.
            int ItemData = 0;
            int tmpWakuban = 0;
            int tmpKakuteiJyuni = 0;

            try
            {
                for (int inWakuNum = 1; inWakuNum < 9; inWakuNum++)
                {
                    ItemData = 0;
                    for (int inCnt = 0; inCnt < Data.Count; inCnt++)
                    {
                        // The IJyoCD is trimmed before the check, so surrounding spaces do not
                        // affect it.
                        if (Common.AppJRAVAN.GfnIJyoCDCheck(Data[inCnt].IJyoCD.Trim()) == true)
                        {
                            if ((int.TryParse(Data[inCnt].Wakuban, out tmpWakuban) == true)
                                && tmpWakuban.Equals(inWakuNum))
                            {
                                if (int.TryParse(Data[inCnt].KakuteiJyuni, out tmpKakuteiJyuni) == true)
                                {
                                    ItemData = tmpKakuteiJyuni;
                                    // 集計計上
                                    acomRc.SetFrameOrder(inWakuNum.ToString(), ItemData);
                                }
                            }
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
        /// レイアウト情報を帳票テンプレートから抽出
        /// </summary>
        /// <param name="VFormat">埋め込みリソース格納領域</param>
        /// <param name="RPageInfo">用紙属性格納領域</param>
        /// <param name="RItemInfo">レイアウト情報格納領域</param>
        private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
        {
            // Decodes the template bytes as Shift_JIS and splits them on CR alone, so any LF stays
            // with the text after it. The first piece is the page attributes, stored in
            // RPageInfo[0], so the caller must pass an array of at least one element. Every later
            // piece that is not exactly empty becomes a layout line in RItemInfo. Empty input
            // gives RPageInfo[0] as "" and an empty RItemInfo.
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
                // cancel is latched in _CancelFlag for the caller to read.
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
