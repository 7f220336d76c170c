/*
 * Builds and prints a racecourse report of finishing positions grouped by each runner's Ninki
 * value. AnalyzeRaceCoursePopularExecute loads the races for the configured date range and course
 * code, reads every race's runners, and passes them to DataAggregate, which feeds groups and
 * finishing positions into an AnalyzeCommonRaceCourse. Once RateCalculation has run,
 * GetPopularDataTable yields the result table. That table goes to the shared printer object with a
 * header table and a layout split by GetPrintFormatData. CancelCheck polls the shared wait window
 * between steps, and CancelFlag and NoDataFlag explain a false result to the caller.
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
	class AnalyzeRaceCoursePopular
	{
		/// <summary>
		/// Chooses the analysis table AnalyzeCommonRaceCourse creates; the constructor sets the
		/// same value, and Target can override it before execution.
		/// </summary>
		private AnalyzeUma.Common.AnalyzeTargetRaceCourse _AnalyzeTargetRaceCourse = AnalyzeUma.Common.AnalyzeTargetRaceCourse.Popular;

		/// <summary>
		/// Search range bounds, passed as given to GfnGetJvRaRaceData and also appended to the
		/// document name.
		/// </summary>
		private string _DateFrom = "";

		private string _DateTo = "";

		/// <summary>
		/// Only shown in the txtDate header item; it does not filter races.
		/// </summary>
		private string _DateString = "";

		/// <summary>
		/// Filters races and forms part of the document name; _JyoNm is used only as printed text.
		/// </summary>
		private string _JyoCd = "";

		private string _JyoNm = "";

		/// <summary>
		/// Latched by CancelCheck or by a CANCEL print result and never cleared in this class.
		/// </summary>
		private bool _CancelFlag = false;

		/// <summary>
		/// True at start and kept true only when the race fetch fails with NO_ERR or
		/// ERR_DATA_NOT_FOUND; found races or any other error status turn it false.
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
		/// Lets the caller separate a user cancel from other reasons for a false return.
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
		/// Restores the default target and clears the search fields; _DateString and _JyoNm keep
		/// their empty initial values.
		/// </summary>
		public AnalyzeRaceCoursePopular()
		{
			try
			{
				_AnalyzeTargetRaceCourse = AnalyzeUma.Common.AnalyzeTargetRaceCourse.Popular;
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
		/// Returns true only after a print with NO_ERR, and the setters must be called beforehand.
		/// False covers no data, fetch or table errors, cancel and print errors, which the flags
		/// and error log distinguish.
		/// </summary>
		public bool AnalyzeRaceCoursePopularExecute()
		{
			bool RtnFlag = false;
			AnalyzeCommonRaceCourse myAnalyze = new AnalyzeCommonRaceCourse();
			List<JVData_Struct.JV_RA_RACE> lstJV_RA_RACE = null;
			List<JVData_Struct.JV_SE_RACE_UMA> lstJV_SE_RACE_UMA = null;
			DataTable cDatatable = null;
			try
			{
				// A failed race fetch with NO_ERR or ERR_DATA_NOT_FOUND is treated as no data;
				// other statuses mark a real error.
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
				// Creating the table and adding its row must precede aggregation into it.
				myAnalyze.CreateAnalyzeTable(_AnalyzeTargetRaceCourse);
				myAnalyze.RowAdd(_AnalyzeTargetRaceCourse);
				for (int i = 0; i < lstJV_RA_RACE.Count; i++)
				{
					if (CancelCheck())
					{
						return RtnFlag;
					}
					// Races whose runners cannot be fetched are skipped on NO_ERR or
					// ERR_DATA_NOT_FOUND, but any other status ends the run with false.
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
				// Rates are calculated a single time, after every race has been aggregated.
				myAnalyze.RateCalculation();
				if (CancelCheck())
				{
					return RtnFlag;
				}
				if (!myAnalyze.GetPopularDataTable(ref cDatatable))
				{
					return false;
				}
				if (AnalyzeUma.Common.WaitWindowOpenFlg)
				{
					// After this, cancellation is no longer polled; only a CANCEL print result can
					// set the flag.
					WaitPrintMessage();
				}
				string[] strPageInfo = new string[1];
				string[][] strItemInfo = new string[1][];
				// Fills strPageInfo[0] with the layout's first line and replaces strItemInfo[0]
				// with the item lines.
				GetPrintFormatData(AnalyzeUma.Properties.Resources.AnalyzeRaceCourseFrameOrder, ref strPageInfo, ref strItemInfo[0]);
				// Header items as ItemName/Value rows matched to labels on the layout.
				DataTable dt = new DataTable();
				DataRow dr = null;
				dt.Columns.Add("ItemName", typeof(string));
				dt.Columns.Add("Value", typeof(string));
				dr = dt.NewRow();
				dr["ItemName"] = "lblTitle";
				dr["Value"] = "競馬場（人気別成績）";
				dt.Rows.Add(dr);
				dr = null;
				dr = dt.NewRow();
				dr["ItemName"] = "lblName";
				// Must read the original first-column name before the following line renames it.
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
				AnalyzeUma.Common.APrint.DocumentName = "競馬場（人気別成績）" + _JyoCd + _DateFrom + _DateTo;
				AnalyzeUma.Common.APrint.PrintData = dt;
				AnalyzeUma.Common.APrint.PrintListData = cDatatable;
				AnalyzeUma.Common.APrint.PrintMode = AnalyzeUma.Common.GazouOutKbn;
				AnalyzeUma.Common.APrint.PrintFormatItemInfo = strItemInfo[0];
				AnalyzeUma.Common.APrint.PrintFormatPageInfo = strPageInfo[0];
				AnalyzeUma.Common.APrint.SaveDirectoryName = AnalyzeUma.Common.GazouOutFolder;
				AnalyzeUma.Common.APrint.WarningPageCheck = true;
				AnalyzeUma.Common.APrint.WarningPageCnt = AnalyzeUma.Common.PRINT_WARNING_PAGE_DEFAULT;
				AnalyzeUma.Common.APrint.ScreenFactor = AnalyzeUma.Common.ScreenFactor;
				// PrintOut needs all the settings above, and its returned paths are saved even
				// when ErrCode later shows a failure.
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
					// Logs the exception text when one exists, otherwise the message, and returns
					// false without setting CancelFlag.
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
		/// Counts a runner only when GfnIJyoCDCheck accepts its trimmed IJyoCD and KakuteiJyuni and
		/// Ninki both parse as integers. Ninki 1 to 5 map to groups 1 to 5, 6 to 9 share group 6,
		/// and any other parsed value except 0 falls to group 7. For example, Ninki "12" with
		/// KakuteiJyuni "1" calls SetPopular("7", 1).
		/// </summary>
		private void DataAggregate(AnalyzeCommonRaceCourse acomRc, ref List<JVData_Struct.JV_SE_RACE_UMA> Data)
		{
			int Group = 0;
			int KakuteiJyuni = 0;
			int Ninki = 0;
			try
			{
				for (int i = 0; i < Data.Count; i++)
				{
					// Cleared for each runner so a failed parse never reuses the previous runner's
					// group.
					Group = 0;
					if (AnalyzeUma.Common.AppJRAVAN.GfnIJyoCDCheck(Data[i].IJyoCD.Trim()))
					{
						if (int.TryParse(Data[i].KakuteiJyuni, out KakuteiJyuni).Equals(true))
						{
							if (int.TryParse(Data[i].Ninki, out Ninki).Equals(true))
							{
								switch (Ninki)
								{
									// continue here leaves the switch and moves to the next
									// runner, so nothing is recorded for Ninki 0.
									case 0:
										continue;
									case 1:
										Group = 1;
										break;
									case 2:
										Group = 2;
										break;
									case 3:
										Group = 3;
										break;
									case 4:
										Group = 4;
										break;
									case 5:
										Group = 5;
										break;
									case 6:
									case 7:
									case 8:
									case 9:
										Group = 6;
										break;
									default:
										Group = 7;
										break;
								}
							}
						}
						if (!Group.Equals(0))
						{
							acomRc.SetPopular(System.Convert.ToString(Group), KakuteiJyuni);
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
		/// Decodes the bytes as Shift-JIS and splits on carriage returns only. The first line, even
		/// if empty, goes to RPageInfo[0], and each later non-empty line becomes one item in order;
		/// RPageInfo needs at least one slot.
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
		/// Detects a cancel only while the wait window is open, and latches _CancelFlag for the
		/// caller to read after the false return.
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
