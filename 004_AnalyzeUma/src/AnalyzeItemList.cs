/*
 * Runs one per-item performance report from start to finish. It queries race-entry records for a
 * horse, a jockey or any other target over a date range, builds the analysis with AnalyzeCommon,
 * reduces its result row to a name/value list, and sends that list to the shared print object. The
 * caller sets the write-only properties first, calls AnalyzeItemListExecute, and then reads
 * CancelFlag and NoDataFlag to tell a cancel or an empty result from an error. Between steps it
 * polls the wait window's cancel button, and it reads the print layout from a Shift_JIS text
 * resource.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using System.Data;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    class AnalyzeItemList
    {
        private Common.AnalyzeTarget _AnalyzeTarget;
        private string _AnalyzeTargetName;
        private string _DateFrom;
        private string _DateTo;
        private string _DateString;
        private string _TargetCode;
        private string _TargetName;
        private Common.AnalyzeItem _AnalyzeItem;
        private string _ItemName;

        /// <summary>
        /// Set true when the user cancels in the wait window or when the print step reports a
        /// cancel. Nothing in this class sets it back to false.
        /// </summary>
        private bool _CancelFlag;
        /// <summary>
        /// Set true only after a failed query whose status is NO_ERR or ERR_DATA_NOT_FOUND. It is
        /// cleared once records are found.
        /// </summary>
        private bool _NoDataFlag;

        public Common.AnalyzeTarget Target
        {
            set { _AnalyzeTarget = value; }
        }

        public string AnalyzeTargetName
        {
            set { _AnalyzeTargetName = value; }
        }

        public string DateFrom
        {
            set { _DateFrom = value; }
        }

        public string DateTo
        {
            set { _DateTo = value; }
        }

        public string DateString
        {
            set { _DateString = value; }
        }

        public string Code
        {
            set { _TargetCode = value; }
        }

        public string TargetName
        {
            set { _TargetName = value; }
        }

        public Common.AnalyzeItem Item
        {
            set { _AnalyzeItem = value; }
        }

        public string ItemName
        {
            set { _ItemName = value; }
        }

        public bool CancelFlag
        {
            get { return _CancelFlag; }
        }

        public bool NoDataFlag
        {
            get { return _NoDataFlag; }
        }

        /// <summary>
        /// Defaults the target to Racehorse, the item to RaceCourse, and the dates and code to
        /// empty. The dates must still be set before running, because Execute cuts them into
        /// four-character parts.
        /// </summary>
        public AnalyzeItemList()
        {
            try
            {
                _AnalyzeTarget = Common.AnalyzeTarget.Racehorse;
                _DateFrom = "";
                _DateTo = "";
                _TargetCode = "";
                _AnalyzeItem = Common.AnalyzeItem.RaceCourse;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns true only when the print step ends with NO_ERR. False covers a failed query (see
        /// NoDataFlag), a cancel (see CancelFlag), no records, or a print error, which is logged.
        /// </summary>
        public bool AnalyzeItemListExecute()
        {
            bool bres = false;
            List<JVData_Struct.JV_SE_RACE_UMA> wSeRaceUma = null;
            AnalyzeCommon objCommon = new AnalyzeCommon();
            bool bSetData = false;

            try
            {
                // DateFrom and DateTo need at least eight characters, because characters 0 to 3
                // and 4 to 7 are passed as separate arguments. Racehorse and Jockey each use their
                // own query, and any other target uses the third. Each query fills wSeRaceUma by
                // reference.
                switch (_AnalyzeTarget)
                {
                    case Common.AnalyzeTarget.Racehorse:
                        bres = Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeData(_DateFrom.Substring(0, 4),
                            _DateFrom.Substring(4, 4),
                            _DateTo.Substring(0, 4),
                            _DateTo.Substring(4, 4),
                            _TargetCode,
                            ref wSeRaceUma,
                            true);
                        break;

                    case Common.AnalyzeTarget.Jockey:
                        bres = Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataKisyu(_DateFrom.Substring(0, 4),
                            _DateFrom.Substring(4, 4),
                            _DateTo.Substring(0, 4),
                            _DateTo.Substring(4, 4),
                            _TargetCode,
                            ref wSeRaceUma,
                            true);
                        break;

                    default:
                        bres = Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataChokyosi(_DateFrom.Substring(0, 4),
                            _DateFrom.Substring(4, 4),
                            _DateTo.Substring(0, 4),
                            _DateTo.Substring(4, 4),
                            _TargetCode,
                            ref wSeRaceUma,
                            true);
                        break;
                }

                if (bres)
                {
                    // On success only the record count is written to the console here.
                    int inti = wSeRaceUma.Count;
                    Common.ConsoleWrite(inti.ToString() + Environment.NewLine);
                }
                else
                {
                    // A false result with status NO_ERR or ERR_DATA_NOT_FOUND means nothing
                    // matched, and NoDataFlag reports that to the caller. Any other status leaves
                    // NoDataFlag false.
                    switch (Common.AppJRAVAN.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                            _NoDataFlag = true;
                            break;
                        default:
                            _NoDataFlag = false;
                            break;
                    }

                    return false;
                }

                // Reset so that every early exit below reports false.
                bres = false;

                if (CancelCheck()) return bres;

                // A null or empty list also ends the run, but leaves NoDataFlag as it was.
                if (wSeRaceUma == null) return bres;

                if (wSeRaceUma.Count == 0) return bres;

                _NoDataFlag = false;

                // The order matters. The table is created and ColInitNameLastMove applied before
                // the first record's row is added. AnalyzeArrivalFrequencyEtc then runs over the
                // whole list with ArrivalFrequency. Later code reads the single result row at
                // Rows[0].
                objCommon.CreateAnalyzeTable(_AnalyzeTarget, _AnalyzeItem, AnalyzeCommon.geColNameType.Name);
                objCommon.ColInitNameLastMove(objCommon.AnalyzeTable);
                objCommon.RowAdd(wSeRaceUma[0]);

                if (CancelCheck()) return bres;

                objCommon.AnalyzeArrivalFrequencyEtc(wSeRaceUma[0], wSeRaceUma, Common.AnalyzeResult.ArrivalFrequency);

                if (CancelCheck()) return bres;

                //印刷用データ作成
                DataTable dtPrt = new DataTable();
                // Key/value rows handed to the printer as PrintData: the target kind name, date
                // text, target name, item name, the item label with the character 別 removed, and a
                // fixed heading.
                DataTable tblWrk = new DataTable("Title");
                DataRow drWrk = null;

                tblWrk.Columns.Add("ItemName", typeof(string));
                tblWrk.Columns.Add("Value", typeof(string));

                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "txtAnalyzeTargetName";
                drWrk["Value"] = _AnalyzeTargetName;
                tblWrk.Rows.Add(drWrk);

                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "txtDate";
                drWrk["Value"] = _DateString;
                tblWrk.Rows.Add(drWrk);

                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "txtTargetName";
                drWrk["Value"] = _TargetName;
                tblWrk.Rows.Add(drWrk);

                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "txtItemName";
                drWrk["Value"] = _ItemName;
                tblWrk.Rows.Add(drWrk);

                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "lblName";
                drWrk["Value"] = Common.GetAnalyzeItemName((int)_AnalyzeItem).Replace("別", "");
                tblWrk.Rows.Add(drWrk);

                drWrk = null;
                drWrk = tblWrk.NewRow();
                drWrk["ItemName"] = "lblTyakudo";
                drWrk["Value"] = "着度数";
                tblWrk.Rows.Add(drWrk);

                drWrk = null;
                dtPrt.TableName = "項目別実績一覧";

                dtPrt.Columns.Add("Name", typeof(string));
                dtPrt.Columns.Add("Tyakudo", typeof(string));

                // Result columns start at position 4 and line up with ColCodeData[inti - 4]. A
                // column is dropped only when it is empty and either the item is RaceCourse with a
                // code outside 01 to 10, or InitNameMisiyouNameCheck is true for it. For example,
                // an empty RaceCourse column with code 05 is kept unless InitNameMisiyouNameCheck
                // flags it.
                for (int inti = 4; inti < objCommon.AnalyzeTable.Columns.Count; inti++)
                {
                    drWrk = null;
                    drWrk = dtPrt.NewRow();

                    bSetData = true;

                    if (_AnalyzeItem == Common.AnalyzeItem.RaceCourse)
                    {
                        switch (objCommon.ColCodeData[inti - 4].ToString())
                        {
                            case "01":
                            case "02":
                            case "03":
                            case "04":
                            case "05":
                            case "06":
                            case "07":
                            case "08":
                            case "09":
                            case "10":
                                break;
                            default:
                                if (objCommon.AnalyzeTable.Rows[0][inti].ToString() == "")
                                {
                                    bSetData = false;
                                }
                                break;
                        }
                    }

                    if (objCommon.InitNameMisiyouNameCheck(inti))
                    {
                        if (objCommon.AnalyzeTable.Rows[0][inti].ToString() == "")
                        {
                            bSetData = false;
                        }
                    }

                    if (bSetData)
                    {
                        drWrk[0] = objCommon.AnalyzeTable.Columns[inti].ColumnName;
                        drWrk[1] = objCommon.AnalyzeTable.Rows[0][inti].ToString();

                        dtPrt.Rows.Add(drWrk);
                    }
                }

                //印刷
                if (Common.WaitWindowOpenFlg)
                {
                    WaitPrintMessage();
                }

                // One-element arrays act as holders that GetPrintFormatData fills by reference
                // with the page line and the item lines.
                string[] vPageInfo = new string[1];
                string[][] vItemInfo = new string[1][];

                GetPrintFormatData(Properties.Resources.AnalyzeItemResultList, ref vPageInfo, ref vItemInfo[0]);

                // The document name joins the target and item as integers with the dates and the
                // code.
                Common.APrint.DocumentName = "項目別実績一覧" + (int)_AnalyzeTarget + _DateFrom + _DateTo + _TargetCode + (int)_AnalyzeItem;
                Common.APrint.PrintData = tblWrk;
                Common.APrint.PrintListData = dtPrt;
                Common.APrint.PrintMode = Common.GazouOutKbn;
                Common.APrint.PrintFormatItemInfo = vItemInfo[0];
                Common.APrint.PrintFormatPageInfo = vPageInfo[0];
                Common.APrint.SaveDirectoryName = Common.GazouOutFolder;
                Common.APrint.WarningPageCheck = true;
                Common.APrint.WarningPageCnt = Common.PRINT_WARNING_PAGE_DEFAULT;
                Common.APrint.ScreenFactor = Common.ScreenFactor;
                Common.OutputFilePaths = Common.APrint.PrintOut();
                // NO_ERR is the only success, and it also records whether extra files were
                // created. CANCEL sets CancelFlag. Any other code is logged, using the exception
                // text when one is present, and leaves the result false.
                switch (Common.APrint.ErrCode)
                {
                    case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                        bres = true;
                        Common.OutputFileOtherCreate = Common.APrint.OtherFileCreate;
                        break;
                    case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                        _CancelFlag = true;
                        bres = false;
                        break;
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

                return bres;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Decodes the layout resource as Shift_JIS and splits it on carriage returns. The first
        /// line becomes the page info, and every later non-empty line becomes one item entry, kept
        /// in order.
        /// </summary>
        private void GetPrintFormatData(
            byte[] VFormat,
            ref string[] RPageInfo,
            ref string[] RItemInfo)
        {
            int intj = 0;

            string[] Buffer = System.Text.Encoding.GetEncoding("shift_jis").GetString(VFormat).Split(new string[] { "\r" }, StringSplitOptions.None);

            System.Collections.ArrayList arrItemInfo = new System.Collections.ArrayList();

            //印刷情報の作成（改行コードは不要とする）
            for (intj = 0; intj < Buffer.Length; intj++)
            {
                if (intj == 0)
                {
                    RPageInfo[0] = Buffer[intj];
                }
                //空行はスキップ
                else if (Buffer[intj] != "")
                {
                    arrItemInfo.Add(Buffer[intj]);
                }
            }
            RItemInfo = (string[])arrItemInfo.ToArray(typeof(string));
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
        /// Reads the cancel button only while the wait window is open. A press is recorded in
        /// CancelFlag, so the caller can tell a cancel from a failure after the run returns false.
        /// </summary>
        private bool CancelCheck()
        {
            bool bRes = false;

            try
            {
                if (Common.WaitWindowOpenFlg && WaitCancelFlag())
                {
                    _CancelFlag = true;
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
