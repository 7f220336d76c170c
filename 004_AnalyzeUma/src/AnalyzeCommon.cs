/*
 * Builds a race-analysis grid: a DataTable with four fixed columns (Wakuban, Umaban, Code, Name)
 * followed by one column per value of the chosen analysis item, such as distance band, track,
 * weather, horse number, month, going or racecourse. CreateAnalyzeTable must run first; it fills
 * the parallel _ColCodeData and _ColNameData arrays and adds the analysis columns from one of
 * them. RowAdd then adds one blank row per entry. Each Analyze method walks a list of past
 * entries, keeps those ColumnMatchData places in a column, aggregates them and writes text into
 * the cell that SetData finds through GetDataPoint. NoDataColDelete and ColInitNameLastMove later
 * reorder or drop columns while keeping both arrays aligned with them.
 */
using System;
using System.Data;
using System.Collections.Generic;

using UmaJVData;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    /// <summary>
    /// Holds one table at a time; each CreateAnalyzeTable call replaces the table and both column
    /// arrays, and every other method reads the row type, item and naming choice stored by the
    /// latest call.
    /// </summary>
    class AnalyzeCommon
    {
        /// <summary>
        /// Display name given to the code-table entry for the not-set code; ColInitNameLastMove and
        /// InitNameMisiyouNameCheck find columns by this exact text.
        /// </summary>
        private const string InitName = "未設定・未整備時の初期値";
        /// <summary>
        /// Base name for the listed unused racecourse codes; CreateKeibajoCol appends a running
        /// number to it so each such name is distinct.
        /// </summary>
        private const string MisiyouName = "未使用";

        /// <summary>
        /// Chooses whether analysis columns are named by code or by display name; GetDataPoint uses
        /// it to translate a display name back into a code.
        /// </summary>
        public enum geColNameType
        {
            Code = 0,
            Name = 1,
        }

        /// <summary>
        /// Result table; null until CreateAnalyzeTable runs. While it is null, RowAdd,
        /// GetDataPoint, NoDataColDelete and InitNameMisiyouNameCheck skip their work.
        /// </summary>
        private DataTable _dt;
        /// <summary>
        /// Analysis item stored by CreateAnalyzeTable; decides which race field ColumnMatchData
        /// compares with a column code.
        /// </summary>
        private Common.AnalyzeItem _ColType;
        /// <summary>
        /// Whether rows stand for a horse, a jockey or a trainer; it picks the Code and Name values
        /// in RowAdd, the row key in GetRowCode and the query in GfnGetJvSeRaceData.
        /// </summary>
        private Common.AnalyzeTarget _RowType;
        private geColNameType _ColNameType;
        /// <summary>
        /// Display names of the analysis columns; index i belongs to table column i + 4, and every
        /// method that reorders or removes columns keeps it parallel to _ColCodeData.
        /// </summary>
        private string[] _ColNameData;
        /// <summary>
        /// Codes of the analysis columns, parallel to _ColNameData; the Analyze methods pass these
        /// codes to ColumnMatchData one column at a time.
        /// </summary>
        private string[] _ColCodeData;

        /// <summary>
        /// Returns the field itself, so a caller that changes an element also changes the lookup
        /// used by GetDataPoint; null before CreateAnalyzeTable.
        /// </summary>
        public string[] ColNameData
        {
            get
            {
                if (_ColNameData == null)
                {
                    return null;
                }
                else
                {
                    return _ColNameData;
                }
            }
        }
        /// <summary>
        /// Returns the field itself, not a copy; null before CreateAnalyzeTable.
        /// </summary>
        public string[] ColCodeData
        {
            get
            {
                if (_ColCodeData == null)
                {
                    return null;
                }
                else
                {
                    return _ColCodeData;
                }
            }
        }
        /// <summary>
        /// The live table, filled in place, so a caller holding this reference sees rows and cells
        /// written later; null before CreateAnalyzeTable.
        /// </summary>
        public DataTable AnalyzeTable
        {
            get
            {
                if (_dt == null)
                {
                    return null;
                }
                else
                {
                    return _dt;
                }
            }
        }

        public AnalyzeCommon()
        {
            try
            {
                // Defaults are horse rows, racecourse columns and code-named columns, with no
                // table or arrays; CreateAnalyzeTable must be called before rows or data can be
                // added.
                _RowType = Common.AnalyzeTarget.Racehorse;
                _ColType = Common.AnalyzeItem.RaceCourse;

                _ColNameType = geColNameType.Code;

                _ColNameData = null;
                _ColCodeData = null;
                _dt = null;

            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：テーブル作成
        public void CreateAnalyzeTable(Common.AnalyzeTarget pRowType, Common.AnalyzeItem pColType, geColNameType pColNameType)
        {
            try
            {
                // Stored first because RowAdd, ColumnMatchData and GetDataPoint read these fields
                // after this method returns.
                _RowType = pRowType;
                _ColType = pColType;
                _ColNameType = pColNameType;
                // A new table replaces any earlier one, so rows and columns from a previous call
                // are dropped; the column builders below overwrite every array element, so no
                // earlier entry survives either.
                _dt = new DataTable();
                _dt.TableName = "レース分析";

                //--  作業用　全ての分析項目で共通のデータ
                _dt.Columns.Add("Wakuban", typeof(string));
                // Together with Wakuban these four columns take ordinals 0 to 3; RowAdd,
                // NoDataColDelete and the mapping "array index = column ordinal − 4" all depend on
                // this order.
                _dt.Columns.Add("Umaban", typeof(string));
                _dt.Columns.Add("Code", typeof(string));
                _dt.Columns.Add("Name", typeof(string));

                //--  分析項目ごとの列を作成
                switch (pColType)
                {
                    // Each builder only fills _ColCodeData and _ColNameData; the table columns are
                    // added afterwards from one of those arrays.
                    case Common.AnalyzeItem.Distance:
                        CreateDistanceCol();
                        break;
                    case Common.AnalyzeItem.Truck:
                        CreateTrackCol();
                        break;
                    case Common.AnalyzeItem.Weather:
                        CreateWeatherCol();
                        break;
                    case Common.AnalyzeItem.HorseNumber:
                        CreateUmabanCol();
                        break;
                    case Common.AnalyzeItem.Monthly:
                        CreateMonthCol();
                        break;
                    case Common.AnalyzeItem.BabaState:
                        CreateBabaStatusCol();
                        break;

                    // RaceCourse and any item not listed above get racecourse columns.
                    default:
                        CreateKeibajoCol();
                        break;
                }

                //--  列名をコードで作成するか、名称で作成するか
                if (pColNameType == geColNameType.Code)
                {
                    // Columns named by code, e.g. distance columns become "1" to "10";
                    // GetDataPoint still accepts display names because it maps them to these
                    // codes.
                    ResultDataTableInitColNameIsCode();
                }
                else
                {
                    // Columns named by display name, e.g. month columns become 1月 to 12月;
                    // DataTable rejects duplicate column names, which is why CreateKeibajoCol
                    // numbers its unused names.
                    ResultDataTableInitColNameIsName();
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        private void ResultDataTableInitColNameIsCode()
        {
            try
            {
                // One string column per code in array order, so column ordinal 4 + i matches array
                // index i.
                for (int i = 0; i < _ColCodeData.Length; i++)
                {
                    _dt.Columns.Add(_ColCodeData[i], typeof(string));
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        private void ResultDataTableInitColNameIsName()
        {
            try
            {
                // One string column per display name in array order, so column ordinal 4 + i
                // matches array index i.
                for (int i = 0; i < _ColNameData.Length; i++)
                {
                    _dt.Columns.Add(_ColNameData[i], typeof(string));
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：データ設定による行追加
        //--'引数：Race馬情報
        public void RowAdd(JVData_Struct.JV_SE_RACE_UMA RaecUma)
        {
            int wWaku = 0;
            int wUma = 0;

            try
            {
                if (_dt != null)
                {
                    // NewRow gives a row with every current column; it joins the table only at
                    // Rows.Add at the end.
                    DataRow row = _dt.NewRow();

                    //--  全ての分析項目で共通のデータ
                    row["Wakuban"] = "";
                    row["Umaban"] = "";
                    // Frame and horse numbers are stored without leading zeros and left blank when
                    // unparsable or zero, e.g. "05" becomes "5"; GetDataPoint matches horse
                    // numbers in exactly this form.
                    if (int.TryParse(RaecUma.Wakuban.Trim(), out wWaku) && !wWaku.Equals(0))
                    {
                        row["Wakuban"] = wWaku.ToString();
                    }
                    if (int.TryParse(RaecUma.Umaban.Trim(), out wUma) && !wUma.Equals(0))
                    {
                        row["Umaban"] = wUma.ToString();
                    }
                    // The row type picks the identifying code and short name; any type other than
                    // horse or jockey is treated as trainer.
                    switch (_RowType)
                    {
                        case Common.AnalyzeTarget.Racehorse:
                            row["Code"] = RaecUma.KettoNum.Trim();
                            row["Name"] = RaecUma.Bamei.Trim();
                            break;
                        case Common.AnalyzeTarget.Jockey:
                            row["Code"] = RaecUma.KisyuCode.Trim();
                            row["Name"] = RaecUma.KisyuRyakusyo.Trim();
                            break;
                        default:
                            row["Code"] = RaecUma.ChokyosiCode.Trim();
                            row["Name"] = RaecUma.ChokyosiRyakusyo.Trim();
                            break;
                    }

                    //--  分析項目ごとの列は空文字で作成
                    for (int i = 4; i < _dt.Columns.Count; i++)
                    {
                        // Analysis cells start as empty strings; NoDataColDelete treats a column
                        // whose cells are all empty as having no data.
                        row[i] = "";
                    }
                    _dt.Rows.Add(row);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：条件によるデータ設定
        public void SetData(string pstrUmaNo, string pstrRowCode, string pstrColName, double pdblValue)
        {
            try
            {
                int wRow = -1;
                int wCol = -1;

                // GetDataPoint resolves horse number, row code and column name to a cell; if any
                // part is missing nothing is written and each miss is sent to the debug log. The
                // overloads differ only in the type of value handed to the cell.
                if (GetDataPoint(pstrUmaNo, pstrRowCode, pstrColName, ref wRow, ref wCol))
                {
                    _dt.Rows[wRow][wCol] = pdblValue;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        public void SetData(string pstrUmaNo, string pstrRowCode, string pstrColName, int pintValue)
        {
            try
            {
                int wRow = -1;
                int wCol = -1;

                if (GetDataPoint(pstrUmaNo, pstrRowCode, pstrColName, ref wRow, ref wCol))
                {
                    _dt.Rows[wRow][wCol] = pintValue;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        public void SetData(string pstrUmaNo, string pstrRowCode, string pstrColName, long plngValue)
        {
            try
            {
                int wRow = -1;
                int wCol = -1;

                if (GetDataPoint(pstrUmaNo, pstrRowCode, pstrColName, ref wRow, ref wCol))
                {
                    _dt.Rows[wRow][wCol] = plngValue;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        public void SetData(string pstrUmaNo, string pstrRowCode, string pstrColName, decimal pdecValue)
        {
            try
            {
                int wRow = -1;
                int wCol = -1;

                if (GetDataPoint(pstrUmaNo, pstrRowCode, pstrColName, ref wRow, ref wCol))
                {
                    _dt.Rows[wRow][wCol] = pdecValue;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Every Analyze method in this class passes its result through this string overload.
        /// </summary>
        public void SetData(string pstrUmaNo, string pstrRowCode, string pstrColName, string pstrValue)
        {
            try
            {
                int wRow = -1;
                int wCol = -1;

                if (GetDataPoint(pstrUmaNo, pstrRowCode, pstrColName, ref wRow, ref wCol))
                {
                    _dt.Rows[wRow][wCol] = pstrValue;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Finds the first row whose Umaban equals the normalized horse number and whose Code
        /// equals pstrRowCode, then the column named pstrColName; returns true with both indexes
        /// only when both were found, otherwise a missing index is -1 and the result is false.
        /// </summary>
        private bool GetDataPoint(string pstrUmaNo, string pstrRowCode, string pstrColName, ref int pintRow, ref int pintCol)
        {
            // These flags record which parts matched so the finally block can log each miss, also
            // when the method returns normally.
            bool wRow = false;
            bool wCol = false;
            bool wUma = false;
            int wintRow = -1;
            int wintCol = -1;
            int wintUma = 0;

            try
            {
                //--  ポイントチェック
                if (_dt != null)
                {
                    //--  列名をコードで作成した場合は、名称をコードに読み替える
                    int wNameNo = Array.IndexOf(_ColNameData, pstrColName);
                    // With code-named columns a display name is swapped for the code at the same
                    // index, e.g. "1600以下" becomes "3" for distance; a name not found in
                    // _ColNameData is used as given.
                    if (_ColNameType == geColNameType.Code && wNameNo >= 0)
                    {
                        pstrColName = _ColCodeData[wNameNo];
                    }

                    for (int i = 0; i < _dt.Rows.Count; i++)
                    {
                        // The horse number is parsed and compared in normalized form, so "05"
                        // matches a row holding "5"; zero or an unparsable number matches no row.
                        if (int.TryParse(pstrUmaNo, out wintUma) && !wintUma.Equals(0)
                            && _dt.Rows[i]["Umaban"].Equals(wintUma.ToString()))
                        {
                            wUma = true;

                            // A blank row code never matches; otherwise Code must equal
                            // pstrRowCode exactly, as stored (trimmed) by RowAdd.
                            if (!pstrRowCode.Trim().Equals("")
                                && _dt.Rows[i]["Code"].Equals(pstrRowCode))
                            {
                                wRow = true;
                                wintRow = i;

                                // An empty column name stops the search with a row but no column,
                                // so the method still returns false.
                                if (pstrColName.Trim().Equals(""))
                                {
                                    break;
                                }

                                for (int j = 0; j < _dt.Columns.Count; j++)
                                {
                                    // Names are compared after trimming both sides; the fixed
                                    // columns take part too, so a name such as "Code" would
                                    // resolve to that column.
                                    if (_dt.Columns[j].ColumnName.Trim().Equals(pstrColName.Trim()))
                                    {
                                        wCol = true;
                                        wintCol = j;
                                        break;
                                    }
                                }
                                // Only the first row matching both horse number and code is used;
                                // any later row with the same pair is ignored.
                                break;
                            }
                        }
                    }
                }

                //--  戻り値
                pintRow = wintRow;
                pintCol = wintCol;
                // Both indexes must be set; a row found without a column still gives false.
                if (pintRow.Equals(-1) || pintCol.Equals(-1))
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                // Each missing part is logged, the column message showing the name after any
                // translation to a code; when no horse number matches, the row and column messages
                // appear as well, since those searches never ran.
                if (!wCol)
                {
                    Common.LM.DebugLog("列名：" + pstrColName + "に一致する列はありません。");
                }
                if (!wUma)
                {
                    Common.LM.DebugLog("馬番：" + pstrUmaNo + "に一致するデータはありません。");
                }
                if (!wRow)
                {
                    Common.LM.DebugLog("行コード：" + pstrRowCode + "に一致するデータはありません。");
                }
            }
        }

        //--'機能：競馬場テーブル作成
        private void CreateKeibajoCol()
        {
            // Running number for unused names, giving 未使用1, 未使用2 and so on in code-table order.
            int Cnt = 1;

            try
            {
                // Code-table column 0 supplies the code and column 1 the display name; the table
                // is disposed once both arrays are filled.
                using (DataTable DataPoint = JVData_CodeInf.GfnCreateDataTable_JyoCD())
                {
                    //--  作成対象：DataTableをチェックし、列情報を設定
                    Array.Resize(ref _ColNameData, DataPoint.Rows.Count);
                    // Both arrays get the code table's row count and every element is overwritten
                    // in the loop, so lengths always match each other.
                    Array.Resize(ref _ColCodeData, DataPoint.Rows.Count);

                    for (int wRow = 0; wRow < DataPoint.Rows.Count; wRow++)
                    {
                        //--  基本、競馬場名称を表示名とする。
                        _ColNameData[wRow] = DataPoint.Rows[wRow][1].ToString();
                        _ColCodeData[wRow] = DataPoint.Rows[wRow][0].ToString();

                        //--  00:未設定時・未整備時の初期値、未使用を特別に名称板する。
                        switch (_ColCodeData[wRow])
                        {
                            // The not-set code gets the InitName label, which ColInitNameLastMove
                            // and InitNameMisiyouNameCheck look for.
                            case "00":
                                _ColNameData[wRow] = InitName;
                                break;

                            // Each of these listed codes gets a numbered unused name, keeping the
                            // display names distinct when columns are named by name.
                            case "C4":
                            case "F4":
                            case "F6":
                            case "G4":
                            case "G6":
                            case "G8":
                                _ColNameData[wRow] = MisiyouName + Cnt.ToString();
                                Cnt++;
                                break;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：距離テーブル作成
        private void CreateDistanceCol()
        {
            try
            {
                string wstrName = "";
                // Ten fixed bands; ColumnMatchData maps a race distance to the same codes, e.g.
                // 1650 falls in 1601–1800 and matches code "4".
                int wColCnt = 10;
                //--  作成対象：配列列情報を設定
                Array.Resize(ref _ColNameData, wColCnt);
                Array.Resize(ref _ColCodeData, wColCnt);

                for (int wRow = 0; wRow < wColCnt; wRow++)
                {
                    switch (wRow)
                    {
                        case 0:
                            wstrName = "1200以下";
                            break;
                        case 1:
                            wstrName = "1400以下";
                            break;
                        case 2:
                            wstrName = "1600以下";
                            break;
                        case 3:
                            wstrName = "1800以下";
                            break;
                        case 4:
                            wstrName = "2000以下";
                            break;
                        case 5:
                            wstrName = "2200以下";
                            break;
                        case 6:
                            wstrName = "2400以下";
                            break;
                        case 7:
                            wstrName = "2600以下";
                            break;
                        case 8:
                            wstrName = "2800以下";
                            break;
                        case 9:
                            wstrName = "2801以上";
                            break;
                        default:
                            wstrName = MisiyouName;
                            break;
                    }

                    _ColNameData[wRow] = wstrName;
                    // The code is index + 1, so names and codes stay paired: index 0 is "1200以下"
                    // with code "1", index 9 is "2801以上" with code "10".
                    _ColCodeData[wRow] = (wRow + 1).ToString();
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：トラックテーブル作成
        private void CreateTrackCol()
        {
            try
            {
                // Same shape as the racecourse builder: code from column 0, display name from
                // column 1, with only "00" relabelled.
                using (DataTable DataPoint = JVData_CodeInf.GfnCreateDataTable_TrackCD())
                {
                    //--  作成対象：配列列情報を設定
                    Array.Resize(ref _ColNameData, DataPoint.Rows.Count);
                    Array.Resize(ref _ColCodeData, DataPoint.Rows.Count);

                    for (int wRow = 0; wRow < DataPoint.Rows.Count; wRow++)
                    {
                        //--  基本、トラック名称を表示名とする。
                        _ColNameData[wRow] = DataPoint.Rows[wRow][1].ToString();
                        _ColCodeData[wRow] = DataPoint.Rows[wRow][0].ToString();

                        //--  00:未設定を特別に名称板する。
                        switch (_ColCodeData[wRow])
                        {
                            case "00":
                                _ColNameData[wRow] = InitName;
                                break;
                        }
                    }
                }

            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：天候テーブル作成
        private void CreateWeatherCol()
        {
            try
            {
                // Same shape as the track builder, except that the not-set code checked here is
                // "0" rather than "00".
                using (DataTable DataPoint = JVData_CodeInf.GfnCreateDataTable_TenkoCD())
                {
                    //--  作成対象：配列列情報を設定
                    Array.Resize(ref _ColNameData, DataPoint.Rows.Count);
                    Array.Resize(ref _ColCodeData, DataPoint.Rows.Count);

                    for (int wRow = 0; wRow < DataPoint.Rows.Count; wRow++)
                    {
                        //--  基本、天候名称を表示名とする。
                        _ColNameData[wRow] = DataPoint.Rows[wRow][1].ToString();
                        _ColCodeData[wRow] = DataPoint.Rows[wRow][0].ToString();

                        //--  0:未設定を特別に名称板する。
                        switch (_ColCodeData[wRow])
                        {
                            case "0":
                                _ColNameData[wRow] = InitName;
                                break;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：馬番テーブル作成
        private void CreateUmabanCol()
        {
            try
            {
                // Eighteen columns whose code and name are both "1" to "18"; ColumnMatchData
                // compares the code numerically with the entry's horse number, so "07" matches
                // "7".
                int wColCnt = 18;

                //--  作成対象：配列列情報を設定
                Array.Resize(ref _ColNameData, wColCnt);
                Array.Resize(ref _ColCodeData, wColCnt);

                for (int wRow = 0; wRow < wColCnt; wRow++)
                {
                    _ColNameData[wRow] = (wRow + 1).ToString();
                    _ColCodeData[wRow] = (wRow + 1).ToString();
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：月テーブル作成
        private void CreateMonthCol()
        {
            try
            {
                // Twelve columns: codes "1" to "12" and names with 月 appended, e.g. code "4" with
                // name "4月"; ColumnMatchData compares the code numerically with the month taken
                // from the entry id.
                int wColCnt = 12;

                //--  作成対象：配列列情報を設定
                Array.Resize(ref _ColNameData, wColCnt);
                Array.Resize(ref _ColCodeData, wColCnt);

                for (int wRow = 0; wRow < wColCnt; wRow++)
                {
                    _ColNameData[wRow] = (wRow + 1).ToString() + "月";
                    _ColCodeData[wRow] = (wRow + 1).ToString();
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：馬場状態テーブル作成
        private void CreateBabaStatusCol()
        {
            try
            {
                // Going codes from their own code table; ColumnMatchData compares them with the
                // turf or the dirt going code depending on the race's track code.
                using (DataTable DataPoint = JVData_CodeInf.GfnCreateDataTable_BabaCD())
                {
                    //--  作成対象：配列列情報を設定
                    Array.Resize(ref _ColNameData, DataPoint.Rows.Count);
                    Array.Resize(ref _ColCodeData, DataPoint.Rows.Count);

                    for (int wRow = 0; wRow < DataPoint.Rows.Count; wRow++)
                    {
                        //--  基本、馬場状態名称を表示名とする。
                        _ColNameData[wRow] = DataPoint.Rows[wRow][1].ToString();
                        _ColCodeData[wRow] = DataPoint.Rows[wRow][0].ToString();

                        //--  0:未設定を特別に名称板する。
                        switch (_ColCodeData[wRow])
                        {
                            case "0":
                                _ColNameData[wRow] = InitName;
                                break;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：初期値名が残っている場合は、データテーブルを最後に移動する。
        public void ColInitNameLastMove(DataTable data)
        {
            // Moves the InitName column of the passed table to the end and rotates both arrays
            // left by one, so their first entry ends up last. This keeps arrays and columns
            // aligned only when the InitName entry is at array index 0 and its column is the first
            // analysis column.
            try
            {
                //--  初期値名が残っている場合
                if (data.Columns.Contains(InitName))
                {
                    // SetOrdinal shifts the columns after it one place left, e.g. analysis columns
                    // [00, 01, 02] become [01, 02, 00].
                    data.Columns[InitName].SetOrdinal(data.Columns.Count - 1);
                    // One scratch array serves both rotations; codes ["00","01","02"] become
                    // ["01","02","00"].
                    string[] wCodedata = new string[_ColCodeData.Length];
                    for (int i = 1; i < _ColCodeData.Length; i++)
                    {
                        wCodedata[i - 1] = _ColCodeData[i];
                    }
                    // Element 0 goes to the last slot after the others have moved up one place.
                    wCodedata[wCodedata.Length - 1] = _ColCodeData[0];

                    for (int i = 0; i < _ColCodeData.Length; i++)
                    {
                        _ColCodeData[i] = wCodedata[i];
                    }

                    //--  初期値名
                    for (int i = 1; i < _ColNameData.Length; i++)
                    {
                        // The scratch array is reused for names and every slot is overwritten, so
                        // no code is left behind; this needs _ColNameData to be as long as
                        // _ColCodeData, which every builder and NoDataColDelete keep.
                        wCodedata[i - 1] = _ColNameData[i];
                    }
                    wCodedata[wCodedata.Length - 1] = _ColNameData[0];

                    for (int i = 0; i < _ColNameData.Length; i++)
                    {
                        _ColNameData[i] = wCodedata[i];
                    }
                }

            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：未設定時・未整備時の初期値、未使用が残っている場合、そのコードを削除する　true=消す
        public bool InitNameMisiyouNameCheck(int ColNo)
        {
            // Returns false when no table exists; true when ColNo is at or past the column count,
            // or when the column there is named exactly InitName or MisiyouName.
            bool wRtn = false;

            try
            {
                if (_dt != null)
                {
                    //--  ヘッダー名と差異がないこと
                    if (_dt.Columns.Count > ColNo)
                    {
                        // Names are compared exactly, without trimming, with the two constants.
                        if (_dt.Columns[ColNo].ColumnName == InitName)
                        {
                            wRtn = true;
                        }

                        if(_dt.Columns[ColNo].ColumnName == MisiyouName)
                        {
                            wRtn = true;
                        }
                    }
                    else
                    {
                        // A ColNo beyond the last column also yields true.
                        wRtn = true;
                    }
                }

                return wRtn;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public void NoDataColDelete(Common.AnalyzeItem pAnalyezItem)
        {
            bool wOkFlg = false;
            // Ordinal of the column chosen for removal in the current pass.
            int wDataDeleteNo = 0;

            try
            {
                if (_dt != null)
                {
                    // Each pass removes at most one column and then rescans from column 4, because
                    // a removal shifts later ordinals; the loop ends on the first pass that finds
                    // no empty column.
                    while (true)
                    {
                        // Starts true so a table with no analysis columns leaves the loop at once.
                        wOkFlg = true;
                        for (int Column = 4; Column < _dt.Columns.Count; Column++)
                        {
                            //--  データが存在する列か
                            wOkFlg = false;
                            for (int Row = 0; Row < _dt.Rows.Count; Row++)
                            {
                                // A column holds data if any row has a non-empty value; with no
                                // rows at all every analysis column counts as empty, distance
                                // columns aside.
                                if (!_dt.Rows[Row][Column].ToString().Equals(""))
                                {
                                    wOkFlg = true;
                                    break;
                                }
                            }

                            //--  距離の場合は、01～10の列を削除対象から除外
                            if (pAnalyezItem == Common.AnalyzeItem.Distance)
                            {
                                if (Column > 3)
                                {
                                    // Column − 4 is this column's array index. All distance codes
                                    // are "1" to "10", which pad to "01" to "10" (e.g. "3" becomes
                                    // "03"), so distance columns are always kept.
                                    switch (_ColCodeData[Column - 4].ToString().PadLeft(2, '0'))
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
                                            wOkFlg = true;
                                            break;
                                    }
                                }
                            }

                            if (!wOkFlg)
                            {
                                // The first empty column found is chosen, so removals proceed from
                                // left to right.
                                wDataDeleteNo = Column;
                                break;
                            }
                        }

                        if (!wOkFlg)
                        {
                            _dt.Columns.Remove(_dt.Columns[wDataDeleteNo]);

                            if (wDataDeleteNo > 3)
                            {
                                //--  削除した列以降の列情報を詰める
                                Array.Copy(_ColCodeData, wDataDeleteNo - 3, _ColCodeData, wDataDeleteNo - 4, _ColCodeData.Length - wDataDeleteNo + 3);
                                Array.Copy(_ColNameData, wDataDeleteNo - 3, _ColNameData, wDataDeleteNo - 4, _ColNameData.Length - wDataDeleteNo + 3);
                                // The arrays keep their length, so the tail holds empty strings;
                                // an Analyze method reaching such an entry passes an empty column
                                // name, which GetDataPoint rejects without writing.
                                _ColCodeData[_ColCodeData.Length - 1] = "";
                                _ColNameData[_ColNameData.Length - 1] = "";
                            }
                        }
                        else if (wOkFlg)
                        {
                            // No empty column in this pass, so cleanup is finished.
                            break;
                        }
                    }
                }

            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：Tableに設定するカラム情報と一致するか
        //--'引数：pCode カラム情報, pData 馬ファイル情報
        //--'戻り値：チェック結果 True:一致する False:一致しない
        private bool ColumnMatchData(string pCode, JVData_Struct.JV_SE_RACE_UMA pData)
        {
            // Stays false for every case where nothing matched; each match returns true at once.
            bool wRtn = false;
            JVData_Struct.JV_RA_RACE wRace;
            wRace = new JVData_Struct.JV_RA_RACE();

            bool wReadRa = false;

            try
            {
                //--  レース詳細情報(解析対象)
                wReadRa = Common.AppJRAVAN.GfnGetJvRaRaceData(pData.id, ref wRace);

                // The race record is looked up by the entry's id on every call, so each Analyze
                // method makes one lookup per column per entry; when the lookup fails no column
                // matches.
                if (wReadRa)
                {
                    switch (_ColType)
                    {
                        case Common.AnalyzeItem.RaceCourse:
                            // Racecourse: the race's course code compared with the column code,
                            // both trimmed.
                            if (wRace.id.JyoCD.Trim().Equals(pCode.Trim()))
                            {
                                return true;
                            }
                            break;
                        case Common.AnalyzeItem.Distance:
                            int wKyori = 0;
                            // Bands are closed at both ends, e.g. 1400 is band "2" and 1401 band
                            // "3"; any other parsable distance, above 2800 or below zero, matches
                            // only "10", and an unparsable distance matches nothing.
                            if (int.TryParse(wRace.Kyori, out wKyori))
                            {
                                if (0 <= wKyori && wKyori <= 1200)
                                {
                                    if (pCode.Equals("1"))
                                    {
                                        return true;
                                    }
                                }
                                else if (1201 <= wKyori && wKyori <= 1400)
                                {
                                    if (pCode.Equals("2"))
                                    {
                                        return true;
                                    }
                                }
                                else if (1401 <= wKyori && wKyori <= 1600)
                                {
                                    if (pCode.Equals("3"))
                                    {
                                        return true;
                                    }
                                }
                                else if (1601 <= wKyori && wKyori <= 1800)
                                {
                                    if (pCode.Equals("4"))
                                    {
                                        return true;
                                    }
                                }
                                else if (1801 <= wKyori && wKyori <= 2000)
                                {
                                    if (pCode.Equals("5"))
                                    {
                                        return true;
                                    }
                                }
                                else if (2001 <= wKyori && wKyori <= 2200)
                                {
                                    if (pCode.Equals("6"))
                                    {
                                        return true;
                                    }
                                }
                                else if (2201 <= wKyori && wKyori <= 2400)
                                {
                                    if (pCode.Equals("7"))
                                    {
                                        return true;
                                    }
                                }
                                else if (2401 <= wKyori && wKyori <= 2600)
                                {
                                    if (pCode.Equals("8"))
                                    {
                                        return true;
                                    }
                                }
                                else if (2601 <= wKyori && wKyori <= 2800)
                                {
                                    if (pCode.Equals("9"))
                                    {
                                        return true;
                                    }
                                }
                                else if (pCode.Equals("10"))
                                {
                                    return true;
                                }
                            }
                            break;
                        case Common.AnalyzeItem.HorseNumber:
                            int wUmaban = 0;
                            int wAnalyzeCd = 0;

                            // Uses the entry's horse number, both sides parsed as integers, so
                            // leading zeros and surrounding spaces do not matter.
                            if (int.TryParse(pData.Umaban, out wUmaban) && int.TryParse(pCode, out wAnalyzeCd))
                            {
                                if (wUmaban.Equals(wAnalyzeCd))
                                {
                                    return true;
                                }
                            }
                            break;
                        case Common.AnalyzeItem.Monthly:
                            int wMonthDay = 0;
                            int wAnalyzeMonthDay = 0;

                            // The month is the first two characters of the entry id's MonthDay,
                            // e.g. "0415" gives 4 and matches column code "4"; a MonthDay shorter
                            // than two characters throws here.
                            if (int.TryParse(pData.id.MonthDay.Substring(0, 2), out wMonthDay) && int.TryParse(pCode, out wAnalyzeMonthDay))
                            {
                                if (wMonthDay.Equals(wAnalyzeMonthDay))
                                {
                                    return true;
                                }
                            }
                            break;
                        case Common.AnalyzeItem.Truck:
                            // Track: the race's track code compared with the column code, both
                            // trimmed.
                            if (wRace.TrackCD.Trim().Equals(pCode.Trim()))
                            {
                                return true;
                            }
                            break;
                        case Common.AnalyzeItem.Weather:
                            // Weather: the weather code from the race's weather-and-going block,
                            // both sides trimmed.
                            if (wRace.TenkoBaba.TenkoCD.Trim().Equals(pCode.Trim()))
                            {
                                return true;
                            }
                            break;
                        case Common.AnalyzeItem.BabaState:
                            // Going depends on the track code: for "52" the turf going is tried,
                            // then the dirt going after the switch; for "23" to "29" only the dirt
                            // going counts; any other code uses only the turf going and returns
                            // directly. These comparisons are exact, without trimming.
                            switch (wRace.TrackCD)
                            {
                                case "52": //--  障害か
                                    if (wRace.TenkoBaba.SibaBabaCD.Equals(pCode))
                                    {
                                        return true;
                                    }
                                    break;
                                case "23":
                                case "24":
                                case "25":
                                case "26":
                                case "27":
                                case "28":
                                case "29":
                                    if (wRace.TenkoBaba.DirtBabaCD.Equals(pCode))
                                    {
                                        return true;
                                    }
                                    break;
                                default:
                                    if (wRace.TenkoBaba.SibaBabaCD.Equals(pCode))
                                    {
                                        return true;
                                    }
                                    return wRtn;
                            }

                            if (wRace.TenkoBaba.DirtBabaCD.Equals(pCode))
                            {
                                return true;
                            }
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }

            // Reached when the lookup failed, the item had no case, or nothing matched.
            return wRtn;
        }

        //--'機能：解析対象によって、戻り値を変更する。
        //--'引数：pData Race馬情報
        private string GetRowCode(JVData_Struct.JV_SE_RACE_UMA pData)
        {
            // Returns the key GetDataPoint compares with the Code column: KettoNum for horses,
            // KisyuCode trimmed for jockeys, ChokyosiCode for any other type; the horse and
            // trainer codes are returned as stored, untrimmed.
            string wRtn = "";
            try
            {
                switch (_RowType)
                {
                    case Common.AnalyzeTarget.Racehorse:
                        wRtn = pData.KettoNum.ToString();
                        break;
                    case Common.AnalyzeTarget.Jockey:
                        wRtn = pData.KisyuCode.Trim();
                        break;
                    default:
                        wRtn = pData.ChokyosiCode.ToString();
                        break;
                }

                return wRtn;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //--'機能：馬番取得
        //--'引数：pData Race馬情報
        //--'戻り値：馬番
        private string GetUmaNo(JVData_Struct.JV_SE_RACE_UMA pData)
        {
            try
            {
                // Returns the horse number string untouched; GetDataPoint normalizes it while
                // searching.
                return pData.Umaban;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        
        //--'機能：競争馬詳細取得
        public bool GfnGetJvSeRaceData(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay, JVData_Struct.JV_SE_RACE_UMA Code,
            ref List<JVData_Struct.JV_SE_RACE_UMA> ResultData, bool IncludingEndDate)
        {
            try
            {
                // Fetches into ResultData the entries of the period for the horse, jockey or
                // trainer named in Code, chosen by _RowType, passing IncludingEndDate through; a
                // failed fetch returns false, and a row type with no case returns true without
                // fetching.
                switch (_RowType)
                {
                    case Common.AnalyzeTarget.Racehorse:
                        if (!Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeData(StartYear, StartMonthDay, EndYear, EndMonthDay, Code.KettoNum, ref ResultData, IncludingEndDate))
                        {
                            return false;
                        }
                        break;
                    case Common.AnalyzeTarget.Jockey:
                        if (!Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataKisyu(StartYear, StartMonthDay, EndYear, EndMonthDay, Code.KisyuCode, ref ResultData, IncludingEndDate))
                        {
                            return false;
                        }
                        break;
                    case Common.AnalyzeTarget.Trainer:
                        if (!Common.AppJRAVAN.GfnGetJvSeRaceUmaSqueezeDataChokyosi(StartYear, StartMonthDay, EndYear, EndMonthDay, Code.ChokyosiCode, ref ResultData, IncludingEndDate))
                        {
                            return false;
                        }
                        break;
                }
 
                return true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// For each analysis column, finds the smallest Time among entries that pass GfnIJyoCDCheck
        /// and fall in that column, and writes it as minutes, seconds and tenths into the row for
        /// JvSeUma's horse number and the first entry's row code.
        /// </summary>
        public void AnalyzeFastestTime(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            string wFastestTime = "";
            long wInt1 = 0;
            long wInt2 = 0;
            bool IsData = false;
            string wStrTime = "";

            try
            {
                // A null list writes nothing; an empty list throws at UmaDataDtl[0].
                if (UmaDataDtl != null)
                {
                    // The row code comes from the first entry, so every entry in the list is
                    // expected to belong to the same horse, jockey or trainer.
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    // The row is found by the horse number of JvSeUma, not by the numbers in the
                    // history entries.
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        // State is reset per column and each column is filled on its own; a column
                        // with no matching entry leaves its cell untouched.
                        IsData = false;
                        wFastestTime = "";

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    //--  最短時間取得
                                    if (wFastestTime.Equals(""))
                                    {
                                        // The first matching time is kept as is, even if it does
                                        // not parse; a later time replaces it only when both parse
                                        // and the new one is smaller.
                                        wFastestTime = UmaDataDtl[Rnt].Time;
                                    }
                                    else
                                    {
                                        if (long.TryParse(UmaDataDtl[Rnt].Time, out wInt1)
                                            && long.TryParse(wFastestTime, out wInt2))
                                        {
                                            //--  値が小さいほど良いタイム
                                            if (wInt1 < wInt2)
                                            {
                                                wFastestTime = UmaDataDtl[Rnt].Time;
                                            }
                                        }
                                    }

                                    IsData = true;
                                }
                            }
                        }

                        if (IsData)
                        {
                            //--  Ｔ
                            wStrTime = "";
                            // Time is read as one digit of minutes, two of seconds and one of
                            // tenths, e.g. "1345" becomes 1分34秒5; a Time shorter than four
                            // characters throws here.
                            wStrTime += wFastestTime.Substring(0, 1);
                            //--  分
                            wStrTime += "分";
                            //--  秒
                            wStrTime += wFastestTime.Substring(1, 2);
                            //--  秒
                            wStrTime += "秒";
                            //--  秒
                            wStrTime += wFastestTime.Substring(3, 1);
                            // Passes the display name; GetDataPoint maps it to the code when
                            // columns are named by code.
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrTime);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Averages the Time of every parsable matching entry per column and writes the mean as
        /// minutes, seconds and hundredths.
        /// </summary>
        public void AnalyzeAverageTime(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            string wStrTime = "";
            double wTime = 0;

            double wAllTotalTime = 0;
            long wInt1 = 0;
            long wInt2 = 0;

            double wdblTime = 0;
            long wIntTime1 = 0;
            long wIntTime2 = 0;
            double wDim1 = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        // Sum and count restart per column; wInt2 is the divisor after the loop,
                        // and IsData guarantees it is at least 1 there.
                        IsData = false;
                        wAllTotalTime = 0;
                        wInt2 = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    // Only times that parse as whole numbers are counted;
                                    // wAllTotalTime holds their sum in seconds.
                                    if (long.TryParse(UmaDataDtl[Rnt].Time, out wInt1))
                                    {
                                        // Converts the mmsst form to seconds, e.g. "1345" gives 1
                                        // × 60 + 34 + 0.5 = 94.5.
                                        wTime = long.Parse(UmaDataDtl[Rnt].Time.Substring(0, 1)) * 60;
                                        wTime += long.Parse(UmaDataDtl[Rnt].Time.Substring(1, 2));
                                        wTime += double.Parse(UmaDataDtl[Rnt].Time.Substring(3, 1)) / 10;

                                        wAllTotalTime += wTime;
                                        wInt2 = wInt2 + 1;
                                        IsData = true;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            // Worked example: "1345" and "1352" give (94.5 + 95.2) / 2 = 94.85;
                            // rounding to two places keeps 94.85, the floor gives 94 whole
                            // seconds, and the fraction × 100 gives 85.
                            wTime = wAllTotalTime / wInt2;
                            wdblTime = Math.Round(wTime, 2, MidpointRounding.AwayFromZero);
                            wTime = Math.Floor(wdblTime);
                            wInt1 = long.Parse(wTime.ToString());
                            // The fraction is formed in floating point and may come out as e.g.
                            // 84.999…; the "00" format below rounds it to the nearest whole
                            // number.
                            wDim1 = wdblTime - double.Parse(wInt1.ToString());
                            wDim1 *= 100;
                            //--  Ｔ
                            wIntTime1 = Math.DivRem(wInt1, 60, out wIntTime2);
                            wStrTime = "";
                            //--  分
                            if (!wIntTime1.Equals(0))
                            {
                                wStrTime += wIntTime1.ToString();
                                wStrTime += "分";
                            }
                            //--  秒
                            wStrTime += wIntTime2.ToString();
                            wStrTime += "秒";
                            //--  秒
                            wStrTime += wDim1.ToString("00");

                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrTime);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        public void AnalyzePrizeMoney(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            try
            {
                // The two-argument form counts only Honsyokin.
                AnalyzePrizeMoney(JvSeUma, UmaDataDtl, false);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Sums Honsyokin, plus Fukasyokin when AddPrizeMoney is true, over matching entries per
        /// column and writes the total with group separators.
        /// </summary>
        public void AnalyzePrizeMoney(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl, bool AddPrizeMoney)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            long wPrizeMoney = 0;
            long wInt1 = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        // The total restarts for each column.
                        wPrizeMoney = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    //--  本賞
                                    if (long.TryParse(UmaDataDtl[Rnt].Honsyokin, out wInt1))
                                    {
                                        // An entry counts as data when either amount parses; an
                                        // amount that does not parse adds nothing.
                                        wPrizeMoney += wInt1;
                                        IsData = true;
                                    }
                                    //--  付加賞
                                    if (AddPrizeMoney)
                                    {
                                        if (long.TryParse(UmaDataDtl[Rnt].Fukasyokin, out wInt1))
                                        {
                                            wPrizeMoney += wInt1;
                                            IsData = true;
                                        }
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            // e.g. a total of 1234567 is written as "1,234,567", using the current
                            // culture's group separator.
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wPrizeMoney.ToString("#,##0"));
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Writes, per column, the share of counted entries whose KakuteiJyuni is 1, as a
        /// percentage rounded to one decimal.
        /// </summary>
        public void AnalyzeWinRate(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            int wInt = 0;
            int wtotalInt = 0;
            long wTotalLng = 0;
            double wTotalDbl = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt = 0;
                        wtotalInt = 0;
                        wTotalLng = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    // Any parsable finishing position, 0 included, counts toward
                                    // the total; only 1 counts as a win, and adding wInt then adds
                                    // exactly 1.
                                    if (int.TryParse(UmaDataDtl[Rnt].KakuteiJyuni, out wInt))
                                    {
                                        if (wInt.Equals(1))
                                        {
                                            wtotalInt += wInt;
                                        }
                                        // IsData ensures the divisor wTotalLng is at least 1 when
                                        // the rate is computed below.
                                        IsData = true;
                                        wTotalLng += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            //--  勝率（１着率）
                            wTotalDbl = (double)wtotalInt / (double)wTotalLng * 100;
                            // e.g. 1 win in 3 entries gives 33.333…, rounded to 33.3; the default
                            // ToString drops a zero fraction, so 2 in 4 is written "50".
                            wTotalDbl = Math.Round(wTotalDbl, 1, MidpointRounding.AwayFromZero);
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wTotalDbl.ToString());
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Counts first, second, third and other finishes per column among entries with a parsable
        /// KakuteiJyuni and writes them as "first,second,third,other".
        /// </summary>
        public void AnalyzeArrivalFrequency(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            int wInt = 0;
            int wInt1 = 0;
            int wInt2 = 0;
            int wInt3 = 0;
            int wInt4 = 0;
            long wTotalLng = 0;
            string wStrSetData = "";

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt = 0;
                        wInt1 = 0;
                        wInt2 = 0;
                        wInt3 = 0;
                        wInt4 = 0;
                        wTotalLng = 0;
                        wStrSetData = "";

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    if (int.TryParse(UmaDataDtl[Rnt].KakuteiJyuni, out wInt))
                                    {
                                        switch (wInt)
                                        {
                                            case 1:
                                                wInt1 += 1;
                                                break;
                                            case 2:
                                                wInt2 += 1;
                                                break;
                                            case 3:
                                                wInt3 += 1;
                                                break;
                                            default:
                                                // Every other parsable position, 0 included, is
                                                // counted as other.
                                                wInt4 += 1;
                                                break;
                                        }

                                        IsData = true;
                                        wTotalLng += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            //--  1着
                            wStrSetData = "";
                            // e.g. 2 wins, 1 second, no third and 4 others give "2,1,0,4".
                            wStrSetData += wInt1.ToString() + ",";

                            //--  2着
                            wStrSetData += wInt2.ToString() + ",";

                            //--  3着
                            wStrSetData += wInt3.ToString() + ",";

                            //--  他着
                            wStrSetData += wInt4.ToString();

                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrSetData.ToString());
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Writes the mean finishing position per column, rounded to a whole number with halves
        /// away from zero, e.g. 1 and 2 give 1.5 and "2", while 1, 2 and 4 give 2.33 and "2".
        /// </summary>
        public void AnalyzeAveArrivalOrder(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            int wInt = 0;
            int wtotalInt = 0;
            long wTotalLng = 0;
            double wTotalDbl = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt = 0;
                        wtotalInt = 0;
                        wTotalLng = 0;
                        wTotalDbl = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    // Entries whose KakuteiJyuni does not parse are left out of
                                    // both sum and count.
                                    if (int.TryParse(UmaDataDtl[Rnt].KakuteiJyuni, out wInt))
                                    {
                                        wtotalInt += wInt;
                                        IsData = true;
                                        wTotalLng += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            wTotalDbl = (double)wtotalInt / (double)wTotalLng;
                            wTotalDbl = Math.Round(wTotalDbl, 0, MidpointRounding.AwayFromZero);
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wTotalDbl.ToString());
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Same averaging as AnalyzeAveArrivalOrder, applied to Ninki: e.g. values 3, 4 and 8 give
        /// 5.
        /// </summary>
        public void AnalyzeAvePopularity(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            int wInt = 0;
            int wtotalInt = 0;
            long wTotalLng = 0;
            double wTotalDbl = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt = 0;
                        wtotalInt = 0;
                        wTotalLng = 0;
                        wTotalDbl = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    //--  人気
                                    if (int.TryParse(UmaDataDtl[Rnt].Ninki, out wInt))
                                    {
                                        // Entries whose Ninki does not parse are left out of both
                                        // sum and count.
                                        wtotalInt += wInt;
                                        IsData = true;
                                        wTotalLng += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            wTotalDbl = (double)wtotalInt / (double)wTotalLng;
                            wTotalDbl = Math.Round(wTotalDbl, 0, MidpointRounding.AwayFromZero);
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wTotalDbl.ToString());
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Gathers finish counts and the sum of positions once per column, then writes the figure
        /// chosen by AnalyzeResult, so one pass covers the win rate, top-two and top-three rates,
        /// all three together, the average position and the finish counts.
        /// </summary>
        public void AnalyzeArrivalFrequencyEtc(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl, Common.AnalyzeResult AnalyzeResult)
        {
            string wRowCode = "";
            string wUmaNo = "";
            bool IsData = false;
            int wInt = 0;
            int wInt1 = 0;
            int wInt2 = 0;
            int wInt3 = 0;
            int wInt4 = 0;
            int wInt5 = 0;
            long wTotalLng = 0;
            double wTotalDbl = 0;
            double wTotalDbl1 = 0;
            double wTotalDbl2 = 0;
            double wTotalDbl3 = 0;
            double wTotalDbl4 = 0;
            string wStrSetData = "";

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt = 0;
                        wInt1 = 0;
                        wInt2 = 0;
                        wInt3 = 0;
                        wInt4 = 0;
                        wInt5 = 0;
                        wTotalLng = 0;
                        wTotalDbl = 0;
                        wTotalDbl1 = 0;
                        wTotalDbl2 = 0;
                        wTotalDbl3 = 0;
                        wTotalDbl4 = 0;
                        wStrSetData = "";

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    if (int.TryParse(UmaDataDtl[Rnt].KakuteiJyuni, out wInt))
                                    {
                                        switch (wInt)
                                        {
                                            case 1:
                                                wInt1 += 1;
                                                break;
                                            case 2:
                                                wInt2 += 1;
                                                break;
                                            case 3:
                                                wInt3 += 1;
                                                break;
                                            default:
                                                wInt4 += 1;
                                                break;
                                        }
                                            
                                        // The position sum feeds the average-position case and
                                        // includes positions counted as other.
                                        wInt5 += wInt;
                                        IsData = true;
                                        wTotalLng += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            //--  単一値
                            switch (AnalyzeResult)
                            {
                                // Rates here are always written with one decimal, e.g. 50 becomes
                                // "50.0", unlike the default format in AnalyzeWinRate.
                                case Common.AnalyzeResult.WinRate:
                                    //--  勝率（１着率）
                                    wTotalDbl = (double)wInt1 / (double)wTotalLng * 100;
                                    wTotalDbl = Math.Round(wTotalDbl, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData = wTotalDbl.ToString("0.0");
                                    break;

                                case Common.AnalyzeResult.LinkageRate:
                                    //--  連対率（２着率含む）
                                    wTotalDbl1 = (double)(wInt1 + wInt2) / (double)wTotalLng * 100;
                                    wTotalDbl1 = Math.Round(wTotalDbl1, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData = wTotalDbl1.ToString("0.0");
                                    break;

                                case Common.AnalyzeResult.DoubleWinRate:
                                    //--  複勝率（３着率含む）
                                    wTotalDbl2 = (double)(wInt1 + wInt2 + wInt3) / (double)wTotalLng * 100;
                                    wTotalDbl2 = Math.Round(wTotalDbl2, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData = wTotalDbl2.ToString("0.0");
                                    break;

                                // All three rates joined by commas, e.g. 2 wins, 1 second, 1 third
                                // and 1 other in 5 entries give "40.0,60.0,80.0".
                                case Common.AnalyzeResult.WinLinkDoubleRate:
                                    //--  勝率（１着率）
                                    wTotalDbl = (double)wInt1 / (double)wTotalLng * 100;
                                    wTotalDbl = Math.Round(wTotalDbl, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData += wTotalDbl.ToString("0.0");
                                    wStrSetData += ",";

                                    //--  連対率（２着率含む）
                                    wTotalDbl1 = (double)(wInt1 + wInt2) / (double)wTotalLng * 100;
                                    wTotalDbl1 = Math.Round(wTotalDbl1, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData += wTotalDbl1.ToString("0.0");
                                    wStrSetData += ",";

                                    //--  複勝率（３着率含む）
                                    wTotalDbl2 = (double)(wInt1 + wInt2 + wInt3) / (double)wTotalLng * 100;
                                    wTotalDbl2 = Math.Round(wTotalDbl2, 1, MidpointRounding.AwayFromZero);
                                    wStrSetData += wTotalDbl2.ToString("0.0");
                                    break;

                                // Average position computed and rounded as in
                                // AnalyzeAveArrivalOrder.
                                case Common.AnalyzeResult.AveArrivalOrder:
                                    //--  平均着順
                                    wTotalDbl4 = (double)wInt5 / (double)wTotalLng;
                                    wTotalDbl4 = Math.Round(wTotalDbl4, 0, MidpointRounding.AwayFromZero);
                                    wStrSetData = wTotalDbl4.ToString();
                                    break;

                                // Same text as AnalyzeArrivalFrequency.
                                case Common.AnalyzeResult.ArrivalFrequency:
                                    //--  着度数
                                    wStrSetData += wInt1.ToString() + ",";
                                    wStrSetData += wInt2.ToString() + ",";
                                    wStrSetData += wInt3.ToString() + ",";
                                    wStrSetData += wInt4.ToString();
                                    break;
                            }

                            // An AnalyzeResult with no case leaves the text empty, so an empty
                            // string is passed to SetData.
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrSetData.ToString());
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Per column, keeps the largest Odds among matching entries and writes it divided by ten
        /// with one decimal.
        /// </summary>
        public void AnalyzeMaxOdds(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            string wMaxOdds = "";
            long wInt1 = 0;
            long wInt2 = 0;
            bool IsData = false;
            string wStrTime = "";

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        // An empty wMaxOdds means no entry has been kept yet for this column.
                        IsData = false;
                        wInt1 = 0;
                        wInt2 = 0;
                        wMaxOdds = "";

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    if (wMaxOdds.Equals(""))
                                    {
                                        // The first odds are kept as is; later ones replace them
                                        // only when both parse and the new value is larger.
                                        wMaxOdds = UmaDataDtl[Rnt].Odds;
                                    }
                                    else
                                    {
                                        if (long.TryParse(UmaDataDtl[Rnt].Odds, out wInt1)
                                            && long.TryParse(wMaxOdds, out wInt2))
                                        {
                                            if (wInt1 > wInt2)
                                            {
                                                wMaxOdds = UmaDataDtl[Rnt].Odds;
                                            }
                                        }
                                    }

                                    IsData = true;
                                }
                            }
                        }

                        if (IsData)
                        {
                            wStrTime = "";
                            // e.g. a kept "0123" becomes 12.3; if the kept odds do not parse, an
                            // empty string is written.
                            if (long.TryParse(wMaxOdds, out wInt1))
                            {
                                wStrTime = (wInt1 / (double)10).ToString("0.0");
                            }
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrTime);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Mirror of AnalyzeMaxOdds that keeps the smallest Odds; here wMaxOdds holds that smallest
        /// value.
        /// </summary>
        public void AnalyzeMinOdds(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            string wMaxOdds = "";
            long wInt1 = 0;
            long wInt2 = 0;
            bool IsData = false;
            string wStrTime = "";

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt1 = 0;
                        wInt2 = 0;
                        wMaxOdds = "";

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    if (wMaxOdds.Equals(""))
                                    {
                                        wMaxOdds = UmaDataDtl[Rnt].Odds;
                                    }
                                    else
                                    {
                                        if (long.TryParse(UmaDataDtl[Rnt].Odds, out wInt1)
                                            && long.TryParse(wMaxOdds, out wInt2))
                                        {
                                            // A smaller parsed value replaces the kept odds; the
                                            // first value is kept as is even if it does not parse.
                                            if (wInt1 < wInt2)
                                            {
                                                wMaxOdds = UmaDataDtl[Rnt].Odds;
                                            }
                                        }
                                    }

                                    IsData = true;
                                }
                            }
                        }

                        if (IsData)
                        {
                            wStrTime = "";
                            if (long.TryParse(wMaxOdds, out wInt1))
                            {
                                // Divided by ten and written with one decimal; odds that do not
                                // parse leave the text empty.
                                wStrTime = (wInt1 / (double)10).ToString("0.0");
                            }
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wStrTime);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Averages every parsable Odds of matching entries per column, divides by ten and rounds
        /// to one decimal.
        /// </summary>
        public void AnalyzeAveOdds(JVData_Struct.JV_SE_RACE_UMA JvSeUma, List<JVData_Struct.JV_SE_RACE_UMA> UmaDataDtl)
        {
            string wRowCode = "";
            string wUmaNo = "";
            long wInt1 = 0;
            long wTotalLng = 0;
            long wTotalLng1 = 0;
            bool IsData = false;
            double wTotalDbl = 0;

            try
            {
                if (UmaDataDtl != null)
                {
                    wRowCode = GetRowCode(UmaDataDtl[0]);
                    wUmaNo = JvSeUma.Umaban;

                    //--  列数分繰り返し
                    for (int Col = 0; Col < _ColCodeData.Length; Col++)
                    {
                        IsData = false;
                        wInt1 = 0;
                        wTotalLng = 0;
                        wTotalDbl = 0;
                        wTotalLng1 = 0;

                        //--  レース数分繰り返し
                        for (int Rnt = 0; Rnt < UmaDataDtl.Count; Rnt++)
                        {
                            //--  中止除外
                            if (Common.AppJRAVAN.GfnIJyoCDCheck(UmaDataDtl[Rnt].IJyoCD.Trim()))
                            {
                                //--  列と同じ条件か
                                if (ColumnMatchData(_ColCodeData[Col], UmaDataDtl[Rnt]))
                                {
                                    //--  オッズ
                                    if (long.TryParse(UmaDataDtl[Rnt].Odds, out wInt1))
                                    {
                                        // wTotalLng sums the raw odds and wTotalLng1 counts them;
                                        // odds that do not parse are skipped.
                                        wTotalLng += wInt1;
                                        IsData = true;
                                        wTotalLng1 += 1;
                                    }
                                }
                            }
                        }

                        if (IsData)
                        {
                            // e.g. "0123" and "0045" sum to 168, giving 16.8 and then 8.4 over two
                            // entries.
                            wTotalDbl = wTotalLng / (double)10;
                            wTotalDbl = wTotalDbl / wTotalLng1;
                            // Rounds away from zero at one place; the "0.0" format keeps a
                            // trailing zero, e.g. 8 is written "8.0".
                            wTotalDbl = Math.Round(wTotalDbl, 1, MidpointRounding.AwayFromZero);
                            SetData(wUmaNo, wRowCode, _ColNameData[Col], wTotalDbl.ToString("0.0"));
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }
}
