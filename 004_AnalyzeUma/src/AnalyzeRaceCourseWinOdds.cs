/*
 * Builds and prints a racecourse report of finishing positions grouped by win-odds band.
 * AnalyzeRaceCourseWinOddsExecute retrieves the races for the configured date range and course
 * code. For each race it retrieves the runners and passes them to DataAggregate, which scales each
 * runner's odds, picks a band and records the band with the finishing position in an
 * AnalyzeCommonRaceCourse. After RateCalculation, GetWinOddsDataTable supplies the result table,
 * which is printed through the shared printer object with a header table and a layout read by
 * GetPrintFormatData. CancelCheck polls the shared wait window between steps, and CancelFlag and
 * NoDataFlag explain a false return.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using AmsPrint;
using BriraRen;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
	class AnalyzeRaceCourseWinOdds
	{
		/// <summary>
		/// Determines which table AnalyzeCommonRaceCourse builds; the constructor sets the same
		/// default, and Target may replace it before execution.
		/// </summary>
		private AnalyzeUma.Common.AnalyzeTargetRaceCourse _AnalyzeTargetRaceCourse = AnalyzeUma.Common.AnalyzeTargetRaceCourse.WinOdds;

		/// <summary>
		/// Date range bounds passed directly to GfnGetJvRaRaceData and added to the document name.
		/// </summary>
		private string _DateFrom = "";

		private string _DateTo = "";

		/// <summary>
		/// Printed as the txtDate header item only and not used for filtering.
		/// </summary>
		private string _DateString = "";

		/// <summary>
		/// Used as the race filter and in the document name, whereas _JyoNm only appears on the
		/// printout.
		/// </summary>
		private string _JyoCd = "";

		private string _JyoNm = "";

		/// <summary>
		/// Latched by CancelCheck or a CANCEL print result and not reset anywhere in this class.
		/// </summary>
		private bool _CancelFlag = false;

		/// <summary>
		/// Begins true and remains true only if the race fetch fails with NO_ERR or
		/// ERR_DATA_NOT_FOUND; it becomes false when races are found or another error status
		/// occurs.
		/// </summary>
		private bool _NoDataFlag = true;

		public AnalyzeUma.Common.AnalyzeTargetRaceCourse Target
		{
			set
			{
				_AnalyzeTargetRaceCourse = value;
			}
		}

		public string DateFrom
		{
			set
			{
				_DateFrom = value;
			}
		}

		public string DateTo
		{
			set
			{
				_DateTo = value;
			}
		}

		public string DateString
		{
			set
			{
				_DateString = value;
			}
		}

		public string JyoCd
		{
			set
			{
				_JyoCd = value;
			}
		}

		public string JyoNm
		{
			set
			{
				_JyoNm = value;
			}
		}

		/// <summary>
		/// Checked after a false return to recognise a user cancel.
		/// </summary>
		public bool CancelFlag
		{
			get
			{
				return _CancelFlag;
			}
		}

		public bool NoDataFlag
		{
			get
			{
				return _NoDataFlag;
			}
		}

		/// <summary>
		/// Sets the default target and empties the search fields; _DateString and _JyoNm keep their
		/// empty initial values.
		/// </summary>
		public AnalyzeRaceCourseWinOdds()
		{
			try
			{
				_AnalyzeTargetRaceCourse = AnalyzeUma.Common.AnalyzeTargetRaceCourse.WinOdds;
				_DateFrom = "";
				_DateTo = "";
				_JyoCd = "";
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Returns true only when printing ends with NO_ERR, and the setters must be called first.
		/// A false return means no data, a fetch or table error, a cancel or a print error, told
		/// apart by the flags and the error log.
		/// </summary>
		public bool AnalyzeRaceCourseWinOddsExecute()
		{
			bool RtnFlag = false;
			AnalyzeCommonRaceCourse myAnalyze = new AnalyzeCommonRaceCourse();
			List<JVData_Struct.JV_RA_RACE> lstJV_RA_RACE = null;
			List<JVData_Struct.JV_SE_RACE_UMA> lstJV_SE_RACE_UMA = null;
			DataTable cDatatable = null;
			try
			{
				// NO_ERR or ERR_DATA_NOT_FOUND after a failed race fetch means no data; any other
				// status is an error.
				if (!AnalyzeUma.Common.AppJRAVAN.GfnGetJvRaRaceData(_DateFrom, _DateTo, _JyoCd, ref lstJV_RA_RACE))
				{
					if (AnalyzeUma.Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.NO_ERR || AnalyzeUma.Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
					{
						_NoDataFlag = true;
					}
					else
					{
						_NoDataFlag = false;
					}
					return false;
				}
				if (CancelCheck())
				{
					return RtnFlag;
				}
				if (lstJV_RA_RACE.Equals(null))
				{
					return false;
				}
				_NoDataFlag = false;
				// The analysis table and its row must exist before runners are added to it.
				myAnalyze.CreateAnalyzeTable(_AnalyzeTargetRaceCourse);
				myAnalyze.RowAdd(_AnalyzeTargetRaceCourse);
				for (int i = 0; i < lstJV_RA_RACE.Count; i++)
				{
					if (CancelCheck())
					{
						return RtnFlag;
					}
					// A race with unreadable runners is skipped on NO_ERR or ERR_DATA_NOT_FOUND,
					// while other statuses stop the run with false.
					if (AnalyzeUma.Common.AppJRAVAN.GfnGetJvSeRaceUmaData(lstJV_RA_RACE[i].id, ref lstJV_SE_RACE_UMA))
					{
						DataAggregate(myAnalyze, ref lstJV_SE_RACE_UMA);
					}
					else
					{
						if (AnalyzeUma.Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.NO_ERR || AnalyzeUma.Common.AppJRAVAN.BriraRenErrStatus == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
						{
							continue;
						}
						_NoDataFlag = false;
						return false;
					}
				}
				// Rates are worked out once, after all races have been aggregated.
				myAnalyze.RateCalculation();
				if (CancelCheck())
				{
					return RtnFlag;
				}
				if (!myAnalyze.GetWinOddsDataTable(ref cDatatable))
				{
					return false;
				}
				if (AnalyzeUma.Common.WaitWindowOpenFlg)
				{
					// Cancel polling stops here, leaving a CANCEL print result as the only later
					// source of a cancel.
					WaitPrintMessage();
				}
				string[] strPageInfo = new string[1];
				string[][] strItemInfo = new string[1][];
				// Puts the layout's first line into strPageInfo[0] and swaps in a new item array
				// for strItemInfo[0].
				GetPrintFormatData(AnalyzeUma.Properties.Resources.AnalyzeRaceCourseFrameOrder, ref strPageInfo, ref strItemInfo[0]);
				// Header values as ItemName/Value rows, one for each layout label.
				DataTable dt = new DataTable();
				DataRow dr = null;
				dt.Columns.Add("ItemName", typeof(string));
				dt.Columns.Add("Value", typeof(string));
				dr = dt.NewRow();
				dr["ItemName"] = "lblTitle";
				dr["Value"] = "競馬場（単勝オッズ別成績）";
				dt.Rows.Add(dr);
				dr = null;
				dr = dt.NewRow();
				dr["ItemName"] = "lblName";
				// Reads the first column's original name, which the next line overwrites.
				dr["Value"] = cDatatable.Columns[0].ColumnName;
				dt.Rows.Add(dr);
				dr = null;
				cDatatable.Columns[0].ColumnName = "項目名";
				dr = dt.NewRow();
				dr["ItemName"] = "txtDate";
				dr["Value"] = _DateString;
				dt.Rows.Add(dr);
				dr = null;
				dr = dt.NewRow();
				dr["ItemName"] = "txtJyoName";
				dr["Value"] = _JyoNm;
				dt.Rows.Add(dr);
				dr = null;
				AnalyzeUma.Common.APrint.DocumentName = "競馬場（単勝オッズ別成績）" + _JyoCd + _DateFrom + _DateTo;
				AnalyzeUma.Common.APrint.PrintData = dt;
				AnalyzeUma.Common.APrint.PrintListData = cDatatable;
				AnalyzeUma.Common.APrint.PrintMode = AnalyzeUma.Common.GazouOutKbn;
				AnalyzeUma.Common.APrint.PrintFormatItemInfo = strItemInfo[0];
				AnalyzeUma.Common.APrint.PrintFormatPageInfo = strPageInfo[0];
				AnalyzeUma.Common.APrint.SaveDirectoryName = AnalyzeUma.Common.GazouOutFolder;
				AnalyzeUma.Common.APrint.WarningPageCheck = true;
				AnalyzeUma.Common.APrint.WarningPageCnt = AnalyzeUma.Common.PRINT_WARNING_PAGE_DEFAULT;
				AnalyzeUma.Common.APrint.ScreenFactor = AnalyzeUma.Common.ScreenFactor;
				// All settings above must be assigned before PrintOut, and its file paths are
				// stored even if ErrCode reports an error.
				AnalyzeUma.Common.OutputFilePaths = AnalyzeUma.Common.APrint.PrintOut();

				switch (AnalyzeUma.Common.APrint.ErrCode)
				{
					case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
						RtnFlag = true;
						AnalyzeUma.Common.OutputFileOtherCreate = AnalyzeUma.Common.APrint.OtherFileCreate;
						break;
					case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
						_CancelFlag = true;
						RtnFlag = false;
						break;
					// Logs either the exception or the error message and returns false, leaving
					// CancelFlag false.
					default:
						if (AnalyzeUma.Common.APrint.Exception == null)
						{
							AnalyzeUma.Common.LM.ErrLog(AnalyzeUma.Common.APrint.ErrMessage);
						}
						else
						{
							AnalyzeUma.Common.LM.ErrLog(AnalyzeUma.Common.APrint.Exception.ToString());
						}
						break;
				}
				return RtnFlag;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// A runner is counted only when GfnIJyoCDCheck accepts its trimmed IJyoCD, KakuteiJyuni
		/// parses as an integer and Odds parses as a double. The scaled odds fall into eight bands:
		/// up to 1.9, then 2.0 to 2.9, 3 to 4.9, 5 to 7.9, 8 to 11.9, 12 to 16.9, 17 to 24.9, and
		/// all else. A failed parse or zero odds leaves Group at 0, and nothing is recorded.
		/// </summary>
		private void DataAggregate(AnalyzeCommonRaceCourse acomRc, ref List<JVData_Struct.JV_SE_RACE_UMA> Data)
		{
			int Group = 0;
			int KakuteiJyuni = 0;
			double Odds = 0;
			try
			{
				for (int i = 0; i < Data.Count; i++)
				{
					// Reset for every runner so an odds parse failure cannot reuse the previous
					// group.
					Group = 0;
					if (AnalyzeUma.Common.AppJRAVAN.GfnIJyoCDCheck(Data[i].IJyoCD.Trim()))
					{
						if (int.TryParse(Data[i].KakuteiJyuni, out KakuteiJyuni).Equals(true))
						{
							if (double.TryParse(Data[i].Odds, out Odds).Equals(true))
							{
								// The raw value is ten times the odds, so "035" becomes 3.5 and
								// lands in group 3.
								Odds = Odds / 10;
								// Zero after scaling keeps Group at 0, so the runner is not
								// counted.
								if (Odds.Equals(0))
								{
									Group = 0;
								}
								else if (Odds > 0 && Odds <= 1.9)
								{
									Group = 1;
								}
								else if (Odds >= 2.0 && Odds <= 2.9)
								{
									Group = 2;
								}
								else if (Odds >= 3 && Odds <= 4.9)
								{
									Group = 3;
								}
								else if (Odds >= 5 && Odds <= 7.9)
								{
									Group = 4;
								}
								else if (Odds >= 8 && Odds <= 11.9)
								{
									Group = 5;
								}
								else if (Odds >= 12 && Odds <= 16.9)
								{
									Group = 6;
								}
								else if (Odds >= 17 && Odds <= 24.9)
								{
									Group = 7;
								}
								else
								{
									// Any scaled value not matched above, such as 25.0 or more,
									// goes to group 8.
									Group = 8;
								}
							}
							if (!Group.Equals(0))
							{
								acomRc.SetWinOdds(System.Convert.ToString(Group), KakuteiJyuni);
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
		/// Decodes the bytes as Shift-JIS and splits only on carriage returns. Line one, empty or
		/// not, fills RPageInfo[0], and each later non-empty line becomes one item in order;
		/// RPageInfo must already have a slot.
		/// </summary>
		private void GetPrintFormatData(byte[] VFormat, ref string[] RPageInfo, ref string[] RItemInfo)
		{
			int Indx = 0;
			string[] strLineBuff = Encoding.GetEncoding("Shift-JIS").GetString(VFormat).Split(new string[] { "\r" }, StringSplitOptions.None);
			ArrayList al = new ArrayList();
			for (Indx = 0; Indx < strLineBuff.Length; Indx++)
			{
				if (Indx == 0)
				{
					RPageInfo[0] = strLineBuff[Indx];
					continue;
				}
				if (strLineBuff[Indx] != "")
				{
					al.Add(strLineBuff[Indx]);
				}
			}
			RItemInfo = (string[])al.ToArray(typeof(string));
		}

		// 処理中画面（WPF）のキャンセル押下状態：処理中画面が開いている時だけ読む
		private static bool WaitCancelFlag()
		{
			if (AnalyzeUma.Common.Wait.CancelFlag.Equals(true))
			{
				return true;
			}
			return false;
		}

		// 処理中画面（WPF）を印刷中の表示にする：処理中画面が開いている時だけ呼ぶ
		private static void WaitPrintMessage()
		{
			AnalyzeUma.Common.Wait.Messege = "印刷中";
			AnalyzeUma.Common.Wait.CancelUse = false;
		}

		/// <summary>
		/// Reports a cancel only while the wait window is open, and latches _CancelFlag so it stays
		/// visible after the false return.
		/// </summary>
		private bool CancelCheck()
		{
			bool RtnFlag = false;
			try
			{
				if (AnalyzeUma.Common.WaitWindowOpenFlg && WaitCancelFlag())
				{
					_CancelFlag = true;
					RtnFlag = true;
				}
				return RtnFlag;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
	}
}
