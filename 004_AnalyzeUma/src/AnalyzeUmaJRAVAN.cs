/*
 * Reads horse-racing data from a JRA-VAN database through a BriraRen handle, and prepares that
 * database before use. The directory is stored through JRA_VAN_DIRECTORY.
 * GfnAnalyzeUmaJRAVANDbInit then checks, and if needed converts, the database through a
 * JvLinkConnect window, adds secondary indexes and points the shared briraRenJv handle at the
 * directory. Every query method fills a SelectInfo key array and calls DataSelect with READ_FIRST,
 * then READ_NEXT, until a call fails or a stop condition on the parsed record is met. Rows are
 * decoded with SetDataB and filtered by DataKubun. Race-horse and payout lists then pass through a
 * helper that keeps one row per key. The BriraRen index numbers 1–3 that the queries use are the
 * ones GfnJRAVANAddIndex creates.
 */
using System;
using System.Windows;
using System.Collections.Generic;
using static JvLinkConnect.JVLink_Stluct;
using BriraRen;

namespace AnalyzeUma
{
    /// <summary>
    /// JRA-VANクラス
    /// </summary>
    public class AnalyzeUmaJRAVAN
    {
        /// <summary>
        /// JVLinkサービスキー
        /// </summary>
        private const string JvLink_SID_Const = "YOUR_JVLINK_SID";

        /// <summary>
        /// JRAV用のデータベースクラス
        /// </summary>
        private BriraRenDiv.BriraRenDiv briraRenJv = new BriraRenDiv.BriraRenDiv();

        /// <summary>
        /// JRA-VANディレクトリ
        /// </summary>
        private string Jra_Van_Directory = "";

        /// <summary>
        /// 追加するインデックスの情報
        /// </summary>
        private struct JraVanAddIndex
        {
            /// <summary>
            /// Table that receives the index; several entries share a table and differ only in
            /// IndexId.
            /// </summary>
            public string TableName;
            /// <summary>
            /// Index number later passed as the second argument of DataSelect; for example,
            /// JV_SE_RACE_UMA index 2 is the KisyuCode/Year/MonthDay key that
            /// GfnGetJvSeRaceUmaSqueezeDataKisyu searches.
            /// </summary>
            public ushort IndexId;
            /// <summary>
            /// Key fields in key order with their sizes; the queries fill their SelectInfo arrays
            /// in the same field order as these definitions.
            /// </summary>
            public BriraRen.BriraRen.FieldInfo[] IndexField;
        }

        /// <summary>
        /// Get,Set JRA_VAN_DIRECTORY
        /// </summary>
        public string JRA_VAN_DIRECTORY
        {
            // Returns the directory as last stored; it stays empty until a caller sets it.
            get { return Jra_Van_Directory; }
            // Storing a new directory does not repoint briraRenJv; that happens only in
            // GfnAnalyzeUmaJRAVANDbInit, GfnJRAVANAddIndex or GfnSetBriraRenPath.
            set { Jra_Van_Directory = value; }
        }

        /// <summary>
        /// GET JVLINK_SID
        /// </summary>
        public string JVLINK_SID
        {
            // Returns the same constant that GfnAnalyzeUmaJRAVANDbInit hands to the JV-Link window
            // as its service key.
            get { return JvLink_SID_Const; }
        }

        /// <summary>
        /// AMSデータベースエラー情報取得
        /// </summary>
        public BriraRen.BriraRen.ERR_STATUS BriraRenErrStatus
        {
            // Reflects whichever call last ran on the shared briraRenJv handle, so it must be read
            // right after the call of interest, before another query overwrites it.
            get { return briraRenJv.ErrCode; }
        }

        /// <summary>
        /// AMSデータベースエラー情報取得
        /// </summary>
        public string BriraRenErrString
        {
            // Message text paired with BriraRenErrStatus, from the same last operation on the
            // shared handle.
            get { return briraRenJv.ErrMessage; }
        }


        /// <summary>
        /// JVLinkインストールチェック
        /// </summary>
        /// <returns>JVLinkインストールチェック</returns>
        /// <remarks>
        /// インストールされていたらTrue
        /// </remarks>
        public bool GfnJvLinkInstallationCheck()
        {
            // Holds the probe form; it is created only to see whether construction succeeds and is
            // never shown.
            System.Windows.Forms.Form frm= null;
            string strMsgP;
            try
            {
                // JvLinkインストールチェック
                frm = new JvLinkConnect.frmJvLinkDll();
                // Reaching this point means the JV-Link COM component loaded, so the form is
                // closed at once and the check reports true.
                frm.Close();
                frm = null;
                return true;
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                // JvLinkがインストールされていない場合
                Common.LM.ErrLog(ex.Message);
                // The notice is assembled line by line with Environment.NewLine so each sentence
                // is on its own row in the message box.
                strMsgP = "";
                strMsgP += "JV-Linkがインストールされていないため" + System.Environment.NewLine;
                strMsgP += "プログラムを終了します。" + System.Environment.NewLine;
                strMsgP += "※JV-Linkは、データラボ会員サービスを" + System.Environment.NewLine;
                strMsgP += "　 利用する上での基本ソフトです。" + System.Environment.NewLine;
                strMsgP += "　 データラボ会員サービスで競馬ソフトを" + System.Environment.NewLine;
                strMsgP += "　 利用される際には、必ずパソコンへ" + System.Environment.NewLine;
                strMsgP += "　 インストールしていただく必要があります。" + System.Environment.NewLine;
                // The force-close flag is raised before the modal box, so the splash screen is
                // marked to close while the user reads the notice.
                Common.SplashWindowForceCloseFlg = true;
                Common.LM.MsgBox(strMsgP, MessageBoxImage.Information, MessageBoxButton.OK, "情報");
                // Only a COMException is treated as "not installed"; the caller gets false and
                // decides how to end.
                return false;
            }
            catch (Exception ex)
            {
                // Any other failure while creating the probe form is not treated as a missing
                // install; it propagates to the caller.
                throw ex;
            }
        }

        /// <summary>
        /// 分析用JRAVANデータベースの設定
        /// </summary>
        /// <returns>分析用JRAVANデータベースの設定</returns>
        /// <remarks>
        /// 正常に終了した場合はTrue
        /// </remarks>
        public bool GfnAnalyzeUmaJRAVANDbInit()
        {
            // アプリケーション情報
            JvLinkConnect.JvLinkDllWindow jvLinkDllWindow = new JvLinkConnect.JvLinkDllWindow(Common.JRAVAN_NAME, true, true);
            // blnRetc receives the result of the database check; IUMstatus holds the BriraRen
            // status that qualifies a false result.
            bool blnRetc;
            BriraRen.BriraRen.ERR_STATUS IUMstatus;
            // Stays false unless every step succeeds; the early returns below leave it unused, but
            // the finally block still runs for them.
            bool blnRtnFlg = false;

            // The window passed in the using block below is set up with the database path and
            // service key before any check runs, because GfnDatabaseCheck relies on both.
            try
            {
                // JRA-VANデータベースのパスを設定する
                jvLinkDllWindow.DbPath = Jra_Van_Directory;

                // JVLinkサービスキー
                jvLinkDllWindow.JvLinkSID = JvLink_SID_Const;

                // JRA-VANデータベースのコンバート設定
                jvLinkDllWindow.DbConvertExecuteFlg = false;
                // The window is told not to convert and not to show its own messages; any
                // conversion is done explicitly below, after this code has shown its own notice.
                jvLinkDllWindow.DbConvertMsgType = JvLinkConnect.clsDbCreate.eDbConvertMsgType.None;

                // JRA-VANデータベースのチェック
                blnRetc = jvLinkDllWindow.GfnDatabaseCheck();
                // The status is captured right after the check, so the switch acts on the result
                // of GfnDatabaseCheck and not on any later call.
                IUMstatus = jvLinkDllWindow.DbAmsErrCode;
                if (!blnRetc)
                {
                    // Only a false check result is examined; a true result skips straight to index
                    // creation.
                    switch (IUMstatus)
                    {
                        // A false result that still carries NO_ERR is let through, so
                        // initialization continues to index creation.
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            break;
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DB_CONVERT:       // ファイルフォーマットが違っている場合
                            // Common.DBConverMsgFlg limits the conversion notice: once it is set
                            // true, later conversions in the same run convert silently.
                            if (!Common.DBConverMsgFlg)
                            {
                                // コンバート時のメッセージを表示
                                Common.SplashWindowVisibilityFlg = true;
                                // The splash window is made visible around the modal box and
                                // hidden again after it, so the notice is not left behind the
                                // splash.
                                Common.LM.MsgBox("分析ＵＭＡデータファイル形式を最新版に変換します。", MessageBoxImage.Information, MessageBoxButton.OK, "情報");
                                Common.SplashWindowVisibilityFlg = false;
                                Common.DBConverMsgFlg = true;
                            }

                            // GfnDatabaseConvert is called with an empty string. On failure, the
                            // window's BriraRen message and a fixed text are logged, and the
                            // method returns false without creating indexes.
                            if (!jvLinkDllWindow.GfnDatabaseConvert(""))
                            {
                                Common.LM.ErrLog(jvLinkDllWindow.DbAmsErrMessage);
                                Common.LM.ErrLog("分析ＵＭＡデータベースのコンバートに失敗しました。");
                                return false;
                            }
                            // After a successful conversion, execution falls through to index
                            // creation just as for a database that passed the check.
                            break;
                        // Any other status is fatal: the window's error text is logged and false
                        // is returned; the finally block still closes the window.
                        default:
                            Common.LM.ErrLog(jvLinkDllWindow.DbAmsErrMessage);
                            return false;
                    }
                }
                // REALDB/RCDB統合にあたり、3テーブルへインデックスを設定する
                if (!GfnJRAVANAddIndex(jvLinkDllWindow.DbPath))
                {
                    // Unlike the conversion failure, an index failure is shown to the user as an
                    // error box, after the splash is flagged to close.
                    Common.SplashWindowForceCloseFlg = true;
                    Common.LM.MsgBox("分析ＵＭＡデータベースのインデックス作成に失敗しました。", MessageBoxImage.Hand, MessageBoxButton.OK, "エラー");
                    return false;
                }

                // JRA-VANデータベースのパスを設定する
                ((BriraRen.BriraRen)briraRenJv).BriraRenPath = Jra_Van_Directory;

                // The flag becomes true only after the path is assigned, so an exception anywhere
                // above leaves it false while the exception propagates.
                blnRtnFlg = true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                ((System.Windows.Window)jvLinkDllWindow).Close();
                // The window is closed on every exit path, including the early returns and the
                // rethrow, so no JV-Link window outlives this call.
                jvLinkDllWindow = null;
            }

            // Reached only when no early return was taken.
            return blnRtnFlg;
        }

        /// <summary>
        /// REALDB/RCDB統合にあたり、新DBにインデックスを設定する
        /// </summary>
        /// <param name="PstrDbPath">PstrDbPath</param>
        /// <returns>
        ///   正常時はTrue
        /// </returns>
        public bool GfnJRAVANAddIndex(string PstrDbPath)
        {
            // Reused for DBInfoGet and then for each TableAddIndex result.
            bool blnRetc = false;
            // strApl, strVer and strAppId are filled by DBInfoGet; only strAppId is checked.
            string strApl = "";
            string strVer = "";
            string strAppId = "";
            // Collects every index definition first, so creation runs in one loop after the
            // application check has passed.
            List<JraVanAddIndex> addIndex = null;
            BriraRen.BriraRen.FieldInfo[] FieldInfoWk = null;
            JraVanAddIndex addIndexWk;

            // The path must be assigned before DBInfoGet, because the info read and every
            // TableAddIndex below act on whatever path briraRenJv holds.
            try
            {
                // JV_SE_RACE_UMA　テーブルのインデックス作成

                // JRAVANdbをパスを設定する
                ((BriraRen.BriraRen)briraRenJv).BriraRenPath = PstrDbPath;

                // AMSによるデータベースアプリケーション情報を取得する
                blnRetc = briraRenJv.DBInfoGet(ref strApl, ref strVer, ref strAppId);

                // If the application info cannot be read, the BriraRen message is logged, and the
                // method stops before touching any table.
                if (!blnRetc)
                {
                    Common.SplashWindowForceCloseFlg = true;
                    Common.LM.ErrLog(briraRenJv.ErrMessage);
                    return false;
                }

                // アプリケーション情報が問題ないか？
                if (!strAppId.Equals(Common.JRAVAN_NAME))
                {
                    // A database whose application id differs from Common.JRAVAN_NAME is rejected,
                    // so indexes are never added to a database of another application.
                    Common.SplashWindowForceCloseFlg = true;
                    Common.LM.ErrLog("アプリ名が一致しません。");
                    return false;
                }

                // 追加するインデックスの情報
                addIndex = new List<JraVanAddIndex>();

                //--------------------
                // JV_SE_RACE_UMA
                //--------------------
                // JV_SE_RACE_UMA1のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[3];
                // Index 1 on JV_SE_RACE_UMA keys on KettoNum (size 10), then Year (4) and MonthDay
                // (4); GfnGetJvSeRaceUmaSqueezeData scans a horse's runs in date order through it.
                FieldInfoWk[0].strFiledName = "KettoNum";
                FieldInfoWk[0].lngSize = 10;
                FieldInfoWk[1].strFiledName = "Year";
                FieldInfoWk[1].lngSize = 4;
                FieldInfoWk[2].strFiledName = "MonthDay";
                FieldInfoWk[2].lngSize = 4;

                // A fresh struct is built for every entry, and FieldInfoWk is reallocated before
                // each definition, so no two entries share a field array.
                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_SE_RACE_UMA";
                addIndexWk.IndexId = 1;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // JV_SE_RACE_UMA2のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[3];
                // Index 2 uses the same date suffix but leads with KisyuCode (size 5);
                // GfnGetJvSeRaceUmaSqueezeDataKisyu reads it.
                FieldInfoWk[0].strFiledName = "KisyuCode";
                FieldInfoWk[0].lngSize = 5;
                FieldInfoWk[1].strFiledName = "Year";
                FieldInfoWk[1].lngSize = 4;
                FieldInfoWk[2].strFiledName = "MonthDay";
                FieldInfoWk[2].lngSize = 4;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_SE_RACE_UMA";
                addIndexWk.IndexId = 2;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // JV_SE_RACE_UMA3のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[3];
                // Index 3 leads with ChokyosiCode (size 5); GfnGetJvSeRaceUmaSqueezeDataChokyosi
                // reads it.
                FieldInfoWk[0].strFiledName = "ChokyosiCode";
                FieldInfoWk[0].lngSize = 5;
                FieldInfoWk[1].strFiledName = "Year";
                FieldInfoWk[1].lngSize = 4;
                FieldInfoWk[2].strFiledName = "MonthDay";
                FieldInfoWk[2].lngSize = 4;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_SE_RACE_UMA";
                addIndexWk.IndexId = 3;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                //--------------------
                // JV_UM_UMA
                //--------------------
                // JV_UM_UMA1のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[1];
                // JV_UM_UMA index 1 is BameiKana alone (size 36); GfnGetJvGojuonUmaData uses it
                // when blnMode is true.
                FieldInfoWk[0].strFiledName = "BameiKana";
                FieldInfoWk[0].lngSize = 36;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_UM_UMA";
                addIndexWk.IndexId = 1;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // JV_UM_UMA2のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[2];
                // Index 2 puts DelKubun (size 1) before BameiKana, so a search with DelKubun "0"
                // stays inside that group; GfnGetJvGojuonUmaData uses it when blnMode is false.
                FieldInfoWk[0].strFiledName = "DelKubun";
                FieldInfoWk[0].lngSize = 1;
                FieldInfoWk[1].strFiledName = "BameiKana";
                FieldInfoWk[1].lngSize = 36;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_UM_UMA";
                addIndexWk.IndexId = 2;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                //--------------------
                // JV_KS_KISYU
                //--------------------
                // JV_KS_KISYU1のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[1];
                // JV_KS_KISYU index 1 is KisyuNameKana alone (size 30), read by the prefix mode of
                // GfnGetJvGojuonKisyuData.
                FieldInfoWk[0].strFiledName = "KisyuNameKana";
                FieldInfoWk[0].lngSize = 30;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_KS_KISYU";
                addIndexWk.IndexId = 1;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // JV_KS_KISYU2のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[2];
                // Index 2 prefixes KisyuNameKana with DelKubun, for the other mode of
                // GfnGetJvGojuonKisyuData.
                FieldInfoWk[0].strFiledName = "DelKubun";
                FieldInfoWk[0].lngSize = 1;
                FieldInfoWk[1].strFiledName = "KisyuNameKana";
                FieldInfoWk[1].lngSize = 30;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_KS_KISYU";
                addIndexWk.IndexId = 2;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                //--------------------
                // JV_CH_CHOKYOSI
                //--------------------
                // JV_CH_CHOKYOSI1のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[1];
                // JV_CH_CHOKYOSI index 1 is ChokyosiNameKana (size 30), read by the prefix mode of
                // GfnGetJvGojuonCyoukyoushiData.
                FieldInfoWk[0].strFiledName = "ChokyosiNameKana";
                FieldInfoWk[0].lngSize = 30;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_CH_CHOKYOSI";
                addIndexWk.IndexId = 1;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // JV_CH_CHOKYOSI2のインデックス追加
                FieldInfoWk = new BriraRen.BriraRen.FieldInfo[2];
                // Index 2 prefixes ChokyosiNameKana with DelKubun, mirroring the horse and jockey
                // tables; nine definitions are queued in total.
                FieldInfoWk[0].strFiledName = "DelKubun";
                FieldInfoWk[0].lngSize = 1;
                FieldInfoWk[1].strFiledName = "ChokyosiNameKana";
                FieldInfoWk[1].lngSize = 30;

                addIndexWk = new JraVanAddIndex();
                addIndexWk.TableName = "JV_CH_CHOKYOSI";
                addIndexWk.IndexId = 2;
                addIndexWk.IndexField = FieldInfoWk;
                addIndex.Add(addIndexWk);

                // テーブルにインデックスを作成する
                for (int i = 0; i < addIndex.Count; i++)
                {
                    // Indexes are added in list order; a failure stops the loop, and indexes
                    // created before it stay in place.
                    blnRetc = briraRenJv.TableAddIndex(addIndex[i].TableName, addIndex[i].IndexId, addIndex[i].IndexField);
                    if (!blnRetc)
                    {
                        switch (briraRenJv.ErrCode)
                        {
                            // ERR_INDEX_EXIST is skipped, so running initialization again on an
                            // already indexed database still succeeds.
                            case BriraRen.BriraRen.ERR_STATUS.ERR_INDEX_EXIST:    // もし存在していた場合、無視して次へ
                                break;
                            default:
                                // Any other error is logged as "code：message" and ends the method
                                // with false; GfnAnalyzeUmaJRAVANDbInit then shows its
                                // index-creation error.
                                Common.LM.ErrLog(briraRenJv.ErrCode.ToString() + "：" + briraRenJv.ErrMessage);
                                return false;
                        }
                    }
                }

                // Every definition was either created or already present.
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // Clears the local list on every exit.
                addIndex = null;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(レース詳細)
        /// </summary>
        /// <param name="ResultData">ResultData</param>
        /// <param name="RaceKey">RaceKey</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(レース詳細)
        /// </returns>
        public bool GfnGetJvRaRaceData(ref JV_RA_RACE ResultData, string RaceKey)
        {
            // Holds each DataSelect result; after the loop, the return value is derived from
            // readMode instead.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            BriraRen.BriraRen.READMODE readMode;
            string strLineWk = "";
            // Scratch record that every fetched row is decoded into before it is copied to
            // ResultData.
            JV_RA_RACE jv_ra_raceWk;

            try
            {
                jv_ra_raceWk = new JV_RA_RACE();

                // The first DataSelect positions on the key, and later calls continue from there;
                // readMode also records whether any row was read.
                readMode = BriraRen.BriraRen.READMODE.READ_FIRST;

                // Six key fields in the order of index 0 of JV_RA_RACE: Year, MonthDay, JyoCD,
                // Kaiji, Nichiji, RaceNum.
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];

                SelectInfoArray[0].strFiledName = "Year";        // ＪＲＡＶＡＮデータ情報
                // RaceKey is cut at fixed offsets and needs at least 16 characters. For
                // 2024010106010111: Year 2024, MonthDay 0101, JyoCD 06, Kaiji 01, Nichiji 01,
                // RaceNum 11. A shorter key makes Substring throw, and the exception is rethrown.
                SelectInfoArray[0].strFindStr = RaceKey.Substring(0, 4);
                SelectInfoArray[1].strFiledName = "MonthDay";    // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[1].strFindStr = RaceKey.Substring(4, 4);
                SelectInfoArray[2].strFiledName = "JyoCD";       // 場コード
                SelectInfoArray[2].strFindStr = RaceKey.Substring(8, 2);
                SelectInfoArray[3].strFiledName = "Kaiji";       // 開催回数（[第N回]）
                SelectInfoArray[3].strFindStr = RaceKey.Substring(10, 2);
                SelectInfoArray[4].strFiledName = "Nichiji";     // 開催日目（[N日目]）
                SelectInfoArray[4].strFindStr = RaceKey.Substring(12, 2);
                SelectInfoArray[5].strFiledName = "RaceNum";        // 競走番号
                SelectInfoArray[5].strFindStr = RaceKey.Substring(14, 2);

                while (true)
                {
                    // COMP_EQU on the full key, so only rows matching all six fields are returned;
                    // the loop ends at the first failed select.
                    blnRetc = briraRenJv.DataSelect("JV_RA_RACE", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    // The row arrives as an object, is turned into a string and is decoded by
                    // SetDataB into the record, which is reset first by Initialize.
                    strLineWk = objLineData.ToString();
                    jv_ra_raceWk.Initialize();
                    jv_ra_raceWk.SetDataB(ref strLineWk);

                    // Each match overwrites ResultData; when the loop ends, it holds the last
                    // matching row read.
                    ResultData = jv_ra_raceWk;
                    // After the first hit, reading switches to READ_NEXT, which also serves as the
                    // found marker below.
                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // True only if at least one row was read, because only a successful read sets
                // READ_NEXT.
                blnRetc = (readMode == BriraRen.BriraRen.READMODE.READ_NEXT);

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(開催日のレース詳細)
        /// </summary>
        /// <param name="KaisaiDate">開催年月日</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        ///   正常時  True
        /// </returns>
        public bool GfnGetJvRaRaceData(string KaisaiDate, ref List<JV_RA_RACE> ResultData)
        {
            // blnRetc controls the read loop and is recomputed from the list at the end.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            // One scratch record reused for every decoded row.
            JV_RA_RACE jv_ra_raceWk = new JV_RA_RACE();
            BriraRen.BriraRen.READMODE readMode;
            string strLineWk;

            try
            {
                readMode = BriraRen.BriraRen.READMODE.READ_FIRST;

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];

                strLineWk = "";

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";
                // KaisaiDate is read as yyyymmdd: the first four characters are the year, the next
                // four the month and day, so it needs at least eight characters.
                SelectInfoArray[0].strFindStr = KaisaiDate.Substring(0, 4);
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = KaisaiDate.Substring(4, 4);
                SelectInfoArray[2].strFiledName = "JyoCD";
                // The fields after the date get empty find strings; the loop below, not the key,
                // decides when the scan has left the requested day.
                SelectInfoArray[2].strFindStr = "";
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = "";
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = "";
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = "";

                while (true)
                {
                    // COMP_GEQ scans forward from the requested date in key order, so rows of
                    // other days can follow and must be checked.
                    blnRetc = briraRenJv.DataSelect("JV_RA_RACE", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    strLineWk = objLineData.ToString();
                    jv_ra_raceWk.Initialize();
                    jv_ra_raceWk.SetDataB(ref strLineWk);

                    // The scan stops at the first row whose Year or MonthDay differs, since the
                    // index order keeps all races of the date together.
                    if (!jv_ra_raceWk.id.Year.Equals(KaisaiDate.Substring(0, 4)) || !jv_ra_raceWk.id.MonthDay.Equals(KaisaiDate.Substring(4, 4)))
                    {
                        break;
                    }

                    // The list is created on the first row of the day, before the DataKubun
                    // filter, and rows are appended to any list the caller passed in.
                    if (ResultData == null)
                    {
                        ResultData = new List<JV_RA_RACE>();
                    }

                    // データ区分チェック
                    switch (jv_ra_raceWk.head.DataKubun)
                    {
                        // DataKubun "0" and "9" rows are skipped; all other values are added in
                        // read order, with no merging of duplicate keys.
                        case "0":
                        case "9":
                            break;
                        default:
                            ResultData.Add(jv_ra_raceWk);
                            break;
                    }

                    // Switching to READ_NEXT makes the next select continue after the current row.
                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // The result depends on the list: true only if ResultData now holds at least one
                // row, including rows the caller passed in.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(開催期間・場のレース詳細)
        /// </summary>
        /// <param name="KaisaiDateStart">KaisaiDateStart</param>
        /// <param name="KaisaiDateEnd">KaisaiDateEnd</param>
        /// <param name="JyoCd">JyoCd</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        ///   正常時  True
        /// </returns>
        public bool GfnGetJvRaRaceData(string KaisaiDateStart, string KaisaiDateEnd, string JyoCd, ref List<JV_RA_RACE> ResultData)
        {
            // blnRetc controls the read loop and is recomputed from the list at the end.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_RA_RACE jv_ra_raceWk = new JV_RA_RACE();
            BriraRen.BriraRen.READMODE readMode;
            string strLineWk;

            try
            {
                readMode = BriraRen.BriraRen.READMODE.READ_FIRST;

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];

                strLineWk = "";

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";
                // The scan starts at KaisaiDateStart (yyyymmdd) combined with JyoCd, and the later
                // key fields are left empty.
                SelectInfoArray[0].strFindStr = KaisaiDateStart.Substring(0, 4);
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = KaisaiDateStart.Substring(4, 4);
                SelectInfoArray[2].strFiledName = "JyoCD";       // 場コード
                // JyoCd also narrows the start position, but rows for other JyoCD values still
                // appear later in the scan and are filtered below.
                SelectInfoArray[2].strFindStr = JyoCd;
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = "";
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = "";
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = "";

                while (true)
                {
                    // COMP_GEQ moves forward through dates in key order, across all places, until
                    // the end date is passed.
                    blnRetc = briraRenJv.DataSelect("JV_RA_RACE", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    strLineWk = objLineData.ToString();
                    jv_ra_raceWk.Initialize();
                    jv_ra_raceWk.SetDataB(ref strLineWk);

                    // The row's Year and MonthDay are joined and compared numerically with
                    // KaisaiDateEnd. For example, with end 20240131, a row dated 20240203 gives
                    // 20240131 < 20240203 and ends the scan; a row dated 20240131 is kept.
                    // KaisaiDateEnd must be all digits or long.Parse throws.
                    if (long.Parse(KaisaiDateEnd) < long.Parse(jv_ra_raceWk.id.Year + jv_ra_raceWk.id.MonthDay)) break;

                    // Rows from other places inside the date range are skipped, but the scan keeps
                    // going, since a later date may come back to the requested place.
                    if (jv_ra_raceWk.id.JyoCD.Equals(JyoCd))
                    {
                        // The list is created for the first row of the requested place, even if
                        // that row is then filtered out by DataKubun.
                        if (ResultData == null)
                        {
                            ResultData = new List<JV_RA_RACE>();
                        }

                        // データ区分チェック
                        switch (jv_ra_raceWk.head.DataKubun)
                        {
                            // Same exclusion as the single-date overload: DataKubun "0" and "9"
                            // are dropped, and the rest are appended without merging duplicates.
                            case "0":
                            case "9":
                                break;
                            default:
                                ResultData.Add(jv_ra_raceWk);
                                break;
                        }
                    }

                    // Switching to READ_NEXT makes the next select continue after the current row.
                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(レース詳細「１レース」)
        /// </summary>
        /// <param name="RaceId">RaceId</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(レース詳細)
        /// </returns>
        public bool GfnGetJvRaRaceData(RACE_ID RaceId, ref JV_RA_RACE ResultData)
        {
            // Holds each DataSelect result; after the loop, the return value is derived from
            // readMode instead.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_RA_RACE jv_ra_raceWk = new JV_RA_RACE();

            try
            {
                BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];

                string strLineWk = "";

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";
                // Each RACE_ID field is copied into the key unchanged, so all six must be filled
                // for COMP_EQU to find the race.
                SelectInfoArray[0].strFindStr = RaceId.Year;
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = RaceId.MonthDay;
                SelectInfoArray[2].strFiledName = "JyoCD";
                SelectInfoArray[2].strFindStr = RaceId.JyoCD;
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = RaceId.Kaiji;
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = RaceId.Nichiji;
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = RaceId.RaceNum;

                while (true)
                {
                    // Same exact-key read as the RaceKey overload, but the key parts come from a
                    // RACE_ID instead of being cut out of a string.
                    blnRetc = briraRenJv.DataSelect("JV_RA_RACE", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    strLineWk = objLineData.ToString();
                    jv_ra_raceWk.Initialize();
                    jv_ra_raceWk.SetDataB(ref strLineWk);

                    // Each match overwrites ResultData; the last row read is the one returned.
                    ResultData = jv_ra_raceWk;
                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // True only if at least one row was read, because only a successful read sets
                // READ_NEXT.
                blnRetc = (readMode == BriraRen.BriraRen.READMODE.READ_NEXT);

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(出馬表取得「１レース」）
        /// </summary>
        /// <param name="RaceId">RaceId</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(出馬表取得）
        /// </returns>
        public bool GfnGetJvSeRaceUmaData(RACE_ID RaceId, ref System.Collections.Generic.List<JV_SE_RACE_UMA> ResultData)
        {
            // blnRetc controls the read loop and is recomputed from the list at the end.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk;
            BriraRen.BriraRen.READMODE readMode;
            string strLineWk = "";
            // Collects the rows that pass the DataKubun check; it is passed to the merging helper
            // only if something was collected.
            List<JV_SE_RACE_UMA> wkList = null;

            try
            {
                jv_se_race_umaWk = new JV_SE_RACE_UMA();
                readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
                // The caller's list is dropped at the start, so, unlike the JV_RA_RACE list
                // overloads, this method never appends to a previous result.
                ResultData = null;

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[8];
                // The first six key fields identify the race; Umaban and KettoNum complete index 0
                // of JV_SE_RACE_UMA.
                SelectInfoArray[0].strFiledName = "Year";
                SelectInfoArray[0].strFindStr = RaceId.Year;
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = RaceId.MonthDay;
                SelectInfoArray[2].strFiledName = "JyoCD";
                SelectInfoArray[2].strFindStr = RaceId.JyoCD;
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = RaceId.Kaiji;
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = RaceId.Nichiji;
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = RaceId.RaceNum;
                SelectInfoArray[6].strFiledName = "Umaban";
                // Umaban and KettoNum are left empty, so the GEQ scan covers every horse entered
                // in the race.
                SelectInfoArray[6].strFindStr = "";
                SelectInfoArray[7].strFiledName = "KettoNum";
                SelectInfoArray[7].strFindStr = "";

                while (true)
                {
                    // A forward scan over index 0; the condition below decides where the race
                    // ends.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);

                    // A RACE_ID field that is empty acts as a wildcard. The scan stops at the
                    // first row whose non-empty fields differ, for example a row with RaceNum 12
                    // when RaceNum 11 was asked for.
                    if (
                        (!RaceId.Year.Equals("")        && !jv_se_race_umaWk.id.Year.Equals(RaceId.Year))
                        || (!RaceId.MonthDay.Equals("")    && !jv_se_race_umaWk.id.MonthDay.Equals(RaceId.MonthDay))
                        || (!RaceId.JyoCD.Equals("")    && !jv_se_race_umaWk.id.JyoCD.Equals(RaceId.JyoCD))
                        || (!RaceId.Kaiji.Equals("")    && !jv_se_race_umaWk.id.Kaiji.Equals(RaceId.Kaiji))
                        || (!RaceId.Nichiji.Equals("")    && !jv_se_race_umaWk.id.Nichiji.Equals(RaceId.Nichiji))
                        || (!RaceId.RaceNum.Equals("")    && !jv_se_race_umaWk.id.RaceNum.Equals(RaceId.RaceNum))
                        )
                    {
                        // Breaking here, instead of skipping, relies on the index keeping all rows
                        // of one race next to each other.
                        break;
                    }

                    // データ区分チェック
                    if (this.DataKubunCheck(jv_se_race_umaWk.head.DataKubun))
                    {
                        // DataKubunCheck admits every DataKubun except "0" and "9"; the list is
                        // created on the first row that passes.
                        if (wkList==null)
                        {
                            wkList = new List<JV_SE_RACE_UMA>();
                        }
                        wkList.Add(jv_se_race_umaWk);
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // With no admitted rows, ResultData stays null and the method returns false.
                if (wkList!=null)
                {
                    ResultData = new List<JV_SE_RACE_UMA>();
                    // The helper keeps one row per race and KettoNum, choosing the highest
                    // DataKubun, and returns the rows ordered by Wakuban and Umaban. Its result
                    // replaces the list created on the line above.
                    ResultData = JvSeRaceUmaDataKubunSelect(wkList);
                }

                // True only when the merged list is not empty.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0 )
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// JV_SE_RACE_UMA（馬毎レース情報）テーブル絞込みデータ取得
        /// </summary>
        /// <param name="StartYear">対象データ年範囲（開始年）</param>
        /// <param name="StartMonthDay">対象データ月日範囲（開始年月日）</param>
        /// <param name="EndYear">対象データ月日範囲（終了年）</param>
        /// <param name="EndMonthDay">対象データ月日範囲（終了年月日）</param>
        /// <param name="KettoNum">血統登録番号</param>
        /// <param name="ResultData">抽出した対象データ</param>
        /// <param name="IncludingEndDate">対象データ月日範囲（終了年月日）をふくめるかフラグ</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(JV_SE_RACE_UMA)
        /// </returns>
        public bool GfnGetJvSeRaceUmaSqueezeData(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay, string KettoNum, ref List<JV_SE_RACE_UMA> ResultData, bool IncludingEndDate)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk = new JV_SE_RACE_UMA();
            BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
            String strLineWk = "";
            // The end date is joined as yyyymmdd text and later compared numerically with each
            // row's date.
            String EndWk = EndYear + EndMonthDay;
            String CheckWk = "";
            List<JV_SE_RACE_UMA> wkList = null;

            try
            {
                // 引数チェック
                if (StartYear.Equals(""))
                {
                    // Any empty argument ends the method at once with false, and ResultData is
                    // left untouched.
                    return blnRetc = false;
                }
                if (StartMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (KettoNum.Equals(""))
                {
                    return blnRetc = false;
                }

                // Three key fields matching JV_SE_RACE_UMA index 1 from GfnJRAVANAddIndex:
                // KettoNum, Year, MonthDay.
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[3];

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "KettoNum";
                // The search starts at this horse's first run on or after StartYear+StartMonthDay.
                SelectInfoArray[0].strFindStr = KettoNum;
                SelectInfoArray[1].strFiledName = "Year";
                SelectInfoArray[1].strFindStr = StartYear;
                SelectInfoArray[2].strFiledName = "MonthDay";
                SelectInfoArray[2].strFindStr = StartMonthDay;

                while (true)
                {
                    // Index 1 keeps one horse's runs together in date order, so a forward scan
                    // reads them chronologically.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 1, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);


                    // The first row of another horse ends the scan; StartYear/StartMonthDay are
                    // not checked again, because the start key already skipped earlier runs.
                    if (!jv_se_race_umaWk.KettoNum.Equals(KettoNum))
                    {
                        break;
                    }

                    // The row date as yyyymmdd text, for example Year 2024 and MonthDay 0615 give
                    // 20240615.
                    CheckWk = jv_se_race_umaWk.id.Year + jv_se_race_umaWk.id.MonthDay;

                    // IncludingEndDate decides whether a run on the end date itself is kept.
                    if (IncludingEndDate)
                    {
                        // Inclusive case: with end 20240630, a row dated 20240630 passes (20240630
                        // >= 20240630), and 20240701 stops the scan.
                        if (!((long.Parse(EndWk) >= long.Parse(CheckWk))))
                        {
                            break;
                        }
                    }
                    else
                    {
                        // Exclusive case: with end 20240630, a row dated 20240630 fails 20240630 >
                        // 20240630 and ends the scan, so only earlier dates are kept.
                        if (!(long.Parse(EndWk) >  long.Parse(CheckWk)))
                        {
                            break;
                        }
                    }

                    // DataKubunCheckRaceResult admits only values other than "0", "1", "2" and
                    // "9". The KettoNum test repeats the check above and is always true here.
                    if (jv_se_race_umaWk.KettoNum.Equals(KettoNum) && this.DataKubunCheckRaceResult(jv_se_race_umaWk.head.DataKubun))
                    {
                        if (wkList == null)
                        {
                            wkList = new List<JV_SE_RACE_UMA>();
                        }
                        wkList.Add(jv_se_race_umaWk);
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // If nothing was collected, the caller's ResultData is left as passed, and the
                // return value below reflects that list.
                if (wkList != null)
                {
                    ResultData = new List<JV_SE_RACE_UMA>();
                    ResultData = JvSeRaceUmaDataKubunSelect(wkList);
                }
                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// JV_SE_RACE_UMA（馬毎レース情報）テーブル絞込みデータ取得
        /// </summary>
        /// <param name="StartYear">対象データ年範囲（開始年）</param>
        /// <param name="StartMonthDay">対象データ月日範囲（開始年月日）</param>
        /// <param name="EndYear">対象データ月日範囲（終了年）</param>
        /// <param name="EndMonthDay">対象データ月日範囲（終了年月日）</param>
        /// <param name="KisyuCode">騎手コード</param>
        /// <param name="ResultData">抽出した対象データ</param>
        /// <param name="IncludingEndDate">対象データ月日範囲（終了年月日）をふくめるかフラグ</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(JV_SE_RACE_UMA)
        /// </returns>
        public bool GfnGetJvSeRaceUmaSqueezeDataKisyu(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay, string KisyuCode, ref List<JV_SE_RACE_UMA> ResultData, bool IncludingEndDate)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk = new JV_SE_RACE_UMA();
            BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
            String strLineWk = "";
            // The end date is joined as yyyymmdd text and later compared numerically with each
            // row's date.
            String EndWk = EndYear + EndMonthDay;
            String CheckWk = "";
            List<JV_SE_RACE_UMA> wkList = null;

            try
            {
                // 引数チェック
                if (StartYear.Equals(""))
                {
                    // Any empty argument, including an empty KisyuCode, returns false before any
                    // read.
                    return blnRetc = false;
                }
                if (StartMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (KisyuCode.Equals(""))
                {
                    return blnRetc = false;
                }

                // Key order matches JV_SE_RACE_UMA index 2: KisyuCode, Year, MonthDay.
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[3];

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "KisyuCode";
                SelectInfoArray[0].strFindStr = KisyuCode;
                SelectInfoArray[1].strFiledName = "Year";
                SelectInfoArray[1].strFindStr = StartYear;
                SelectInfoArray[2].strFiledName = "MonthDay";
                SelectInfoArray[2].strFindStr = StartMonthDay;

                while (true)
                {
                    // Index 2 groups rows by KisyuCode and orders them by date, so the scan reads
                    // this jockey's rides forward from the start date.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 2, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);

                    // The scan ends at the first row for a different jockey.
                    if (!jv_se_race_umaWk.KisyuCode.Equals(KisyuCode))
                    {
                        break;
                    }

                    // Dates are compared as numbers, so Year and MonthDay must be all digits, or
                    // long.Parse throws and the exception is rethrown.
                    CheckWk = jv_se_race_umaWk.id.Year + jv_se_race_umaWk.id.MonthDay;

                    if (IncludingEndDate)
                    {
                        if (!((long.Parse(EndWk) >= long.Parse(CheckWk))))
                        {
                            break;
                        }
                    }
                    else
                    {
                        // Without IncludingEndDate, a ride on the end date itself stops the scan,
                        // exactly as in the KettoNum version.
                        if (!(long.Parse(EndWk) >  long.Parse(CheckWk)))
                        {
                            break;
                        }
                    }
                    
                    // Only rows whose DataKubun passes DataKubunCheckRaceResult are collected; the
                    // others are read past without stopping.
                    if (jv_se_race_umaWk.KisyuCode.Equals(KisyuCode) && this.DataKubunCheckRaceResult(jv_se_race_umaWk.head.DataKubun))
                    {
                        if (wkList == null)
                        {
                            wkList = new List<JV_SE_RACE_UMA>();
                        }
                        wkList.Add(jv_se_race_umaWk);
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // The collected rides go through JvSeRaceUmaDataKubunSelect, so duplicates are
                // merged and the result is ordered by Wakuban+Umaban, not by date.
                if (wkList != null)
                {
                    ResultData = new List<JV_SE_RACE_UMA>();
                    ResultData = JvSeRaceUmaDataKubunSelect(wkList);
                }
                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// JV_SE_RACE_UMA（馬毎レース情報）テーブル絞込みデータ取得
        /// </summary>
        /// <param name="StartYear">対象データ年範囲（開始年）</param>
        /// <param name="StartMonthDay">対象データ月日範囲（開始年月日）</param>
        /// <param name="EndYear">対象データ月日範囲（終了年）</param>
        /// <param name="EndMonthDay">対象データ月日範囲（終了年月日）</param>
        /// <param name="ChokyosiCode">調教師コード</param>
        /// <param name="ResultData">抽出した対象データ</param>
        /// <param name="IncludingEndDate">対象データ月日範囲（終了年月日）をふくめるかフラグ</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(JV_SE_RACE_UMA)
        /// </returns>
        public bool GfnGetJvSeRaceUmaSqueezeDataChokyosi(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay, string ChokyosiCode, ref List<JV_SE_RACE_UMA> ResultData, bool IncludingEndDate)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk = new JV_SE_RACE_UMA();
            BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
            String strLineWk = "";
            // The end date is joined as yyyymmdd text and later compared numerically with each
            // row's date.
            String EndWk = EndYear + EndMonthDay;
            String CheckWk = "";
            List<JV_SE_RACE_UMA> wkList = null;

            try
            {
                // 引数チェック
                if (StartYear.Equals(""))
                {
                    // Empty range parts or an empty ChokyosiCode return false without reading.
                    return blnRetc = false;
                }
                if (StartMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndMonthDay.Equals(""))
                {
                    return blnRetc = false;    
                }
                if (ChokyosiCode.Equals(""))
                {
                    return blnRetc = false;
                }

                // Key order matches JV_SE_RACE_UMA index 3: ChokyosiCode, Year, MonthDay.
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[3];

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "ChokyosiCode";
                SelectInfoArray[0].strFindStr = ChokyosiCode;
                SelectInfoArray[1].strFiledName = "Year";
                SelectInfoArray[1].strFindStr = StartYear;
                SelectInfoArray[2].strFiledName = "MonthDay";
                SelectInfoArray[2].strFindStr = StartMonthDay;

                while (true)
                {
                    // Index 3 orders one trainer's rows by date, so the loop moves forward in time
                    // from the start date.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 3, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);

                    // The scan ends at the first row of a different trainer.
                    if (!jv_se_race_umaWk.ChokyosiCode.Equals(ChokyosiCode))
                    {
                        break;
                    }

                    CheckWk = jv_se_race_umaWk.id.Year + jv_se_race_umaWk.id.MonthDay;

                    if (IncludingEndDate)
                    {
                        // Inclusive end: a row whose date equals the end date is kept, and the
                        // first later date stops the scan.
                        if (!((long.Parse(EndWk) >= long.Parse(CheckWk))))
                        {
                            break;
                        }
                    }
                    else
                    {
                        if (!(long.Parse(EndWk) > long.Parse(CheckWk)))
                        {
                            break;
                        }
                    }
                    
                    // Rows are collected only when DataKubunCheckRaceResult accepts their
                    // DataKubun.
                    if (jv_se_race_umaWk.ChokyosiCode.Equals(ChokyosiCode) && this.DataKubunCheckRaceResult(jv_se_race_umaWk.head.DataKubun))
                    {
                        if (wkList == null)
                        {
                            wkList = new List<JV_SE_RACE_UMA>();
                        }
                        wkList.Add(jv_se_race_umaWk);
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // If no row was collected, the caller's ResultData is left as passed; otherwise it
                // is replaced by the merged and sorted list.
                if (wkList != null)
                {
                    ResultData = new List<JV_SE_RACE_UMA>();
                    ResultData = JvSeRaceUmaDataKubunSelect(wkList);
                }
                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// データが、指定の年月日にに存在するかチェック
        /// </summary>
        /// <param name="StartYear">対象データ年範囲（開始年）</param>
        /// <param name="StartMonthDay">対象データ月日範囲（開始年月日）</param>
        /// <param name="EndYear">対象データ月日範囲（終了年）</param>
        /// <param name="EndMonthDay">対象データ月日範囲（終了年月日）</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(JV_SE_RACE_UMA)
        /// </returns>
        public bool GfnGetJvSeRaceUmaYearMonthDataCheck(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay)
        {
            bool blnRetc = false;
            bool blnRetc2 = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk = new JV_SE_RACE_UMA();
            BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
            String strLineWk = "";
            // Start and end are joined as yyyymmdd text so each row's date can be compared
            // numerically with both.
            String StartWk = StartYear + StartMonthDay;
            String EndWk = EndYear + EndMonthDay;
            String CheckWk = "";

            try
            {
                // 引数チェック
                if (StartYear.Equals(""))
                {
                    // Any empty argument returns false before any read.
                    return blnRetc = false;
                }
                if (StartMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }

                // 開催時間の上限をセットする
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[8];

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";
                // The scan starts at the start date on index 0; the place, race and horse fields
                // are left empty.
                SelectInfoArray[0].strFindStr = StartYear;
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = StartMonthDay;
                SelectInfoArray[2].strFiledName = "JyoCD";
                SelectInfoArray[2].strFindStr = "";
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = "";
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = "";
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = "";
                SelectInfoArray[6].strFiledName = "Umaban";
                SelectInfoArray[6].strFindStr = "";
                SelectInfoArray[7].strFiledName = "KettoNum";
                SelectInfoArray[7].strFindStr = "";


                while (true)
                {
                    // A forward scan over all horses of all races from the start date, in key
                    // order.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);

                    // The row date as yyyymmdd; it must be numeric for the comparisons below.
                    CheckWk = jv_se_race_umaWk.id.Year + jv_se_race_umaWk.id.MonthDay;

                    // The scan ends at the first row dated after the end date, so the range is
                    // inclusive at both ends.
                    if (!(long.Parse(EndWk) >= long.Parse(CheckWk)))
                    {
                        break;
                    }

                    // Returns at the first in-range row whose DataKubun passes
                    // DataKubunCheckRaceResult. For start 20240101 and end 20240131, a row dated
                    // 20240115 with an accepted DataKubun ends the search with true.
                    if (((long.Parse(StartWk) <= long.Parse(CheckWk)) && (long.Parse(EndWk) >= long.Parse(CheckWk))) && this.DataKubunCheckRaceResult(jv_se_race_umaWk.head.DataKubun))
                    {
                        blnRetc2 = true;
                        break;
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // False when the range holds no accepted row, or when the first DataSelect already
                // fails.
                return blnRetc2;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// データ区分チェック
        /// </summary>
        /// <param name="DataKubun">DataKubun</param>
        /// <returns>
        ///   対象データの場合はTrue
        /// </returns>
        private bool DataKubunCheck(string DataKubun)
        {
            // Defaults to false, so only the default branch admits a row.
            bool blnRetc = false;

            try
            {
                // Used for race-entry data: DataKubun "0" and "9" are rejected, and any other
                // value, including an empty string, is accepted. A null value takes the default
                // branch and is accepted too.
                switch (DataKubun)
                {
                    case "0":
                    case "9":
                        break;
                    default:
                        blnRetc = true;
                        break;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// データ区分チェック
        /// </summary>
        /// <param name="DataKubun">DataKubun</param>
        /// <returns>
        ///   対象データの場合はTrue
        /// </returns>
        private bool DataKubunCheckRaceResult(string DataKubun)
        {

            // Defaults to false, so only the default branch admits a row.
            bool blnRetc = false;

            try
            {
                // A stricter filter than DataKubunCheck: "1" and "2" are rejected as well as "0"
                // and "9". The date-range JV_SE_RACE_UMA searches use it.
                switch (DataKubun)
                {
                    case "0":
                    case "1":
                    case "2":
                    case "9":
                        break;
                    default:
                        blnRetc = true;
                        break;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// データ区分チェック（払い戻し前提の場合）
        /// </summary>
        /// <param name="DataKubun">DataKubun</param>
        /// <returns>
        ///   対象データの場合はTrue
        /// </returns>
        private bool DataKubunCheckHrPay(string DataKubun)
        {
            // Defaults to false, so only the default branch admits a row.
            bool blnRetc = false;

            try
            {
                // The same set as DataKubunCheck ("0" and "9" rejected); it is kept separate and
                // is used only for JV_HR_PAY rows.
                switch (DataKubun)
                {
                    case "0":
                    case "9":
                        break;
                    default:
                        blnRetc = true;
                        break;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// IJyoCDチェック
        /// </summary>
        /// <param name="IJyoCD">IJyoCD</param>
        /// <returns>
        ///   正常時はTrue
        /// </returns>
        public bool GfnIJyoCDCheck(string IJyoCD)
        {
            // Defaults to false, so only the listed values are accepted.
            bool blnRetc = false;

            try
            {
                // Exact string match: "0", "4", "5", "6", "7" and the empty string return true;
                // everything else returns false, including null, which matches no case label.
                switch (IJyoCD)
                {
                    case "0":      // 想定内
                    case "4":      // 想定内
                    case "5":      // 想定内
                    case "6":      // 想定内
                    case "7":      // 想定内
                    case "":       // 東京地方競馬は 場コード もKaiji Nichiji もKettoも なしRaceNumのみで管理
                        blnRetc = true;
                        break;
                    default:
                        break;
                }
                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// レース番号、データ区分チェック
        /// </summary>
        /// <param name="RowData">RowData</param>
        /// <returns>
        ///   絞り込み・並び替え後のデータ
        /// </returns>
        private List<JV_SE_RACE_UMA> JvSeRaceUmaDataKubunSelect(List<JV_SE_RACE_UMA>RowData)
        {
            // Built lazily; each key of race plus KettoNum keeps at most one row in it.
            List<JV_SE_RACE_UMA> strKubunWk = null;
            bool blnFlg = true;
            string KetsWk = "";
            string KetWk = "";
            JV_SE_RACE_UMA tmp;

            try
            {
                // A null input yields null. Every caller in this class passes a list with at least
                // one row, which the sort below relies on.
                if (RowData!=null)
                {
                    // Each row goes through a linear search of the rows kept so far, so cost grows
                    // with the square of the row count.
                    foreach (JV_SE_RACE_UMA WkRowData in RowData)
                    {

                        JV_SE_RACE_UMA RowWk = WkRowData;
                        blnFlg = true;
                        // The first row has nothing to compare with, so it is added directly.
                        if (!(strKubunWk == null))
                        {
                            KetsWk = "";
                            // The key is the race id fields followed by KettoNum, joined as text,
                            // for example 2024 0101 06 01 01 11 plus a 10-character KettoNum; two
                            // rows with equal joined strings are treated as the same horse in the
                            // same race.
                            KetsWk = KetsWk + RowWk.id.Year;
                            KetsWk = KetsWk + RowWk.id.MonthDay;
                            KetsWk = KetsWk + RowWk.id.JyoCD;
                            KetsWk = KetsWk + RowWk.id.Kaiji;
                            KetsWk = KetsWk + RowWk.id.Nichiji;
                            KetsWk = KetsWk + RowWk.id.RaceNum;
                            KetsWk = KetsWk + RowWk.KettoNum;
                            for (int i = 0; i < strKubunWk.Count; i++)
                            {
                                KetWk = "";
                                KetWk = KetWk + strKubunWk[i].id.Year;
                                KetWk = KetWk + strKubunWk[i].id.MonthDay;
                                KetWk = KetWk + strKubunWk[i].id.JyoCD;
                                KetWk = KetWk + strKubunWk[i].id.Kaiji;
                                KetWk = KetWk + strKubunWk[i].id.Nichiji;
                                KetWk = KetWk + strKubunWk[i].id.RaceNum;
                                KetWk = KetWk + strKubunWk[i].KettoNum;

                                // A kept row with the same key was found, so the new row is merged
                                // into it instead of being added.
                                if (KetWk.Equals(KetsWk))
                                {
                                    // The kept row is replaced when its DataKubun sorts before the
                                    // new one by string comparison, so for single-character values
                                    // "3" followed by "7" keeps the "7" row, whatever their read
                                    // order.
                                    if (strKubunWk[i].head.DataKubun.CompareTo(RowWk.head.DataKubun).Equals(-1))
                                    {
                                        strKubunWk[i] = RowWk;
                                    }
                                    // blnFlg false marks the row as merged, so it is not added
                                    // again below.
                                    blnFlg = false;
                                    break;
                                }
                            }
                        }
                        // A row with an unseen key is appended in read order.
                        if (blnFlg)
                        {
                            if (strKubunWk == null)
                            {
                                strKubunWk = new List<JV_SE_RACE_UMA>();
                            }
                            strKubunWk.Add(RowWk);
                        }
                    }

                    // 馬番並び替え
                    for (int i = 0; i < strKubunWk.Count; i++)
                    {
                        // Selection-style sort: for each position i, every later row whose
                        // Wakuban+Umaban text sorts lower is swapped in, so the list ends in
                        // ascending order.
                        for (int j = i; j < strKubunWk.Count; j++)
                        {
                            // Wakuban and Umaban are joined as text; for example, Wakuban "1" with
                            // Umaban "02" gives "102", which sorts before "203" from Wakuban "2"
                            // with Umaban "03".
                            KetsWk = "";
                            KetsWk = KetsWk + strKubunWk[i].Wakuban;
                            KetsWk = KetsWk + strKubunWk[i].Umaban;
                            KetWk = "";
                            KetWk = KetWk + strKubunWk[j].Wakuban;
                            KetWk = KetWk + strKubunWk[j].Umaban;
                            // Only a strictly lower key swaps, so rows with equal keys, such as
                            // the same horse number in different races of a date-range result, are
                            // not reordered among themselves.
                            if (KetWk.CompareTo(KetsWk).Equals(-1))
                            {
                                // tmp holds row i while it trades places with row j.
                                tmp = strKubunWk[i];
                                strKubunWk[i] = strKubunWk[j];
                                strKubunWk[j] = tmp;
                            }
                        }
                    }
                }
                else
                {
                    // A null input returns null.
                    strKubunWk = null;
                }

                // The deduplicated list, ordered by Wakuban+Umaban across all races it contains,
                // not by date.
                return strKubunWk;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// JV_SE_RACE_UMA（馬毎レース情報）テーブル絞込みデータ取得(配列)
        /// </summary>
        /// <param name="StartYear">対象データ年範囲（開始年）</param>
        /// <param name="StartMonthDay">対象データ月日範囲（開始年月日）</param>
        /// <param name="EndYear">対象データ月日範囲（終了年）</param>
        /// <param name="EndMonthDay">対象データ月日範囲（終了年月日）</param>
        /// <param name="KettoNum">血統登録番号（配列）</param>
        /// <param name="ResultData">抽出した対象データ</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(JV_SE_RACE_UMA)
        /// </returns>
        public bool GfnGetJvSeRaceUmaSqueezeData(string StartYear, string StartMonthDay, string EndYear, string EndMonthDay, ref List<string> KettoNum, ref List<JV_SE_RACE_UMA> ResultData)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_SE_RACE_UMA jv_se_race_umaWk = new JV_SE_RACE_UMA();
            BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
            String strLineWk = "";
            // The end date is joined as yyyymmdd text and later compared numerically with each
            // row's date.
            String EndWk = EndYear + EndMonthDay;
            String CheckWk = "";
            List<JV_SE_RACE_UMA> wkList = null;

            try
            {
                // 引数チェック
                if (StartYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (StartMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndYear.Equals(""))
                {
                    return blnRetc = false;
                }
                if (EndMonthDay.Equals(""))
                {
                    return blnRetc = false;
                }
                // Empty date parts or a null KettoNum list return false; an empty list passes this
                // check but can never match a row.
                if (KettoNum==null)
                {
                    return blnRetc = false;
                }

                // 開催時間の上限をセットする
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[8];

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";
                // The scan starts at the start date on index 0, so every horse's rows from that
                // day onward are read, not only the requested horses.
                SelectInfoArray[0].strFindStr = StartYear;
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = StartMonthDay;
                SelectInfoArray[2].strFiledName = "JyoCD";
                SelectInfoArray[2].strFindStr = "";
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = "";
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = "";
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = "";
                SelectInfoArray[6].strFiledName = "Umaban";
                SelectInfoArray[6].strFindStr = "";
                SelectInfoArray[7].strFiledName = "KettoNum";
                SelectInfoArray[7].strFindStr = "";

                while (true)
                {
                    // A forward GEQ read through JV_SE_RACE_UMA in race key order.
                    blnRetc = briraRenJv.DataSelect("JV_SE_RACE_UMA", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    jv_se_race_umaWk.Initialize();
                    jv_se_race_umaWk.SetDataB(ref strLineWk);

                    // The row date as yyyymmdd; it must be numeric for the comparison below.
                    CheckWk = jv_se_race_umaWk.id.Year + jv_se_race_umaWk.id.MonthDay;

                    // The first row after the end date stops the whole scan; the range is
                    // inclusive of the end date.
                    if (!(long.Parse(EndWk) >= long.Parse(CheckWk)))
                    {
                        break;
                    }

                    // Each row is checked against the requested KettoNum values in turn, so the
                    // cost per row grows with the list length.
                    for (int i = 0; i < KettoNum.Count; i++)
                    {
                        if (jv_se_race_umaWk.KettoNum.Equals(KettoNum[i]))
                        {
                            // A matching horse with a rejected DataKubun leaves only the inner
                            // loop; the outer scan continues to the next row.
                            if (!this.DataKubunCheckRaceResult(jv_se_race_umaWk.head.DataKubun)) break;

                            if (wkList == null)
                            {
                                wkList = new List<JV_SE_RACE_UMA>();
                            }
                            wkList.Add(jv_se_race_umaWk);
                            // After a match, the inner loop stops, so a KettoNum listed twice
                            // still adds the row once.
                            break;
                        }
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // If no row was collected, the caller's ResultData is left as passed; otherwise it
                // is replaced by the merged list, sorted by Wakuban+Umaban.
                if (wkList != null)
                {
                    ResultData = new List<JV_SE_RACE_UMA>();
                    ResultData = JvSeRaceUmaDataKubunSelect(wkList);
                }

                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(払戻結果)
        /// </summary>
        /// <param name="RaceId">RaceId</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(払戻結果)
        /// </returns>
        public bool GfnGetJvHrPayData(RACE_ID RaceId, ref System.Collections.Generic.List<JV_HR_PAY> ResultData)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_HR_PAY jv_hr_payWk;
            BriraRen.BriraRen.READMODE readMode;
            string strLineWk = "";
            List<JV_HR_PAY> wkList = null;

            try
            {
                jv_hr_payWk = new JV_HR_PAY();
                readMode = BriraRen.BriraRen.READMODE.READ_FIRST;
                // The caller's list is discarded first; it stays null if no payout row passes the
                // filters.
                ResultData = null;

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];
                // Six race fields in index 0 order; unlike the JV_SE_RACE_UMA race lookup, there
                // are no horse fields after them.
                SelectInfoArray[0].strFiledName = "Year";
                SelectInfoArray[0].strFindStr = RaceId.Year;
                SelectInfoArray[1].strFiledName = "MonthDay";
                SelectInfoArray[1].strFindStr = RaceId.MonthDay;
                SelectInfoArray[2].strFiledName = "JyoCD";
                SelectInfoArray[2].strFindStr = RaceId.JyoCD;
                SelectInfoArray[3].strFiledName = "Kaiji";
                SelectInfoArray[3].strFindStr = RaceId.Kaiji;
                SelectInfoArray[4].strFiledName = "Nichiji";
                SelectInfoArray[4].strFindStr = RaceId.Nichiji;
                SelectInfoArray[5].strFiledName = "RaceNum";
                SelectInfoArray[5].strFindStr = RaceId.RaceNum;

                while (true)
                {
                    // COMP_GEQ lets empty RACE_ID fields act as open positions, and the check
                    // below stops the scan.
                    blnRetc = briraRenJv.DataSelect("JV_HR_PAY", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }
                    strLineWk = objLineData.ToString();
                    jv_hr_payWk.Initialize();
                    jv_hr_payWk.SetDataB(ref strLineWk);

                    // A non-empty RACE_ID field must match; the first row that differs in any
                    // filled field ends the scan. With all six fields filled, at most the rows of
                    // one race are read.
                    if (
                        (!RaceId.Year.Equals("")        && !jv_hr_payWk.id.Year.Equals(RaceId.Year))
                        || (!RaceId.MonthDay.Equals("")    && !jv_hr_payWk.id.MonthDay.Equals(RaceId.MonthDay))
                        || (!RaceId.JyoCD.Equals("")    && !jv_hr_payWk.id.JyoCD.Equals(RaceId.JyoCD))
                        || (!RaceId.Kaiji.Equals("")    && !jv_hr_payWk.id.Kaiji.Equals(RaceId.Kaiji))
                        || (!RaceId.Nichiji.Equals("")    && !jv_hr_payWk.id.Nichiji.Equals(RaceId.Nichiji))
                        || (!RaceId.RaceNum.Equals("")    && !jv_hr_payWk.id.RaceNum.Equals(RaceId.RaceNum))
                        )
                    {
                        // Breaking here, instead of skipping, relies on the index keeping matching
                        // payout rows next to each other.
                        break;
                    }

                    // データ区分チェック
                    if (this.DataKubunCheckHrPay(jv_hr_payWk.head.DataKubun))
                    {
                        // Rows that DataKubunCheckHrPay accepts are collected; a "0" or "9" row is
                        // passed over without stopping.
                        if (wkList == null)
                        {
                            wkList = new List<JV_HR_PAY>();
                        }
                        wkList.Add(jv_hr_payWk);
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // If nothing passed, ResultData stays null and false is returned.
                if (wkList != null)
                {
                    ResultData = new List<JV_HR_PAY>();
                    // JvHrPayDataKubunSelect keeps one payout row per race, choosing the highest
                    // numeric DataKubun.
                    ResultData = JvHrPayDataKubunSelect(wkList);
                }


                // True only when the merged list is not empty.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// レース番号、データ区分チェック
        /// </summary>
        /// <param name="RowData">RowData</param>
        /// <returns>
        ///   絞り込み後のデータ
        /// </returns>
        private List<JV_HR_PAY> JvHrPayDataKubunSelect(List<JV_HR_PAY>RowData)
        {
            // Built lazily; one payout row per race id is kept in it.
            List<JV_HR_PAY> strKubunWk = null;
            bool blnFlg = true;
            string KetsWk = "";
            string KetWk = "";

            try
            {
                if (RowData!=null)
                {
                    // Each row goes through a linear search of the rows kept so far, so cost grows
                    // with the square of the row count.
                    foreach (JV_HR_PAY WkRowData in RowData)
                    {
                        JV_HR_PAY RowWk = WkRowData;
                        blnFlg = true;
                        if (!(strKubunWk == null))
                        {
                            KetsWk = "";
                            // The key is the six race id fields joined as text, with no horse
                            // number, because a payout row describes a whole race.
                            KetsWk = KetsWk + RowWk.id.Year;
                            KetsWk = KetsWk + RowWk.id.MonthDay;
                            KetsWk = KetsWk + RowWk.id.JyoCD;
                            KetsWk = KetsWk + RowWk.id.Kaiji;
                            KetsWk = KetsWk + RowWk.id.Nichiji;
                            KetsWk = KetsWk + RowWk.id.RaceNum;
                            // Each kept row's key is rebuilt in the same field order for the
                            // comparison.
                            for (int i = 0; i < strKubunWk.Count; i++)
                            {
                                KetWk = "";
                                KetWk = KetWk + strKubunWk[i].id.Year;
                                KetWk = KetWk + strKubunWk[i].id.MonthDay;
                                KetWk = KetWk + strKubunWk[i].id.JyoCD;
                                KetWk = KetWk + strKubunWk[i].id.Kaiji;
                                KetWk = KetWk + strKubunWk[i].id.Nichiji;
                                KetWk = KetWk + strKubunWk[i].id.RaceNum;
                                // A kept row with the same race key was found, so the new row is
                                // merged into it instead of being added.
                                if (KetWk.Equals(KetsWk))
                                {
                                    // DataKubun is compared as an integer here, so "3" then "7"
                                    // keeps the "7" row. A value that is not numeric makes
                                    // int.Parse throw, and the exception is rethrown to the
                                    // caller.
                                    if (int.Parse(strKubunWk[i].head.DataKubun) < int.Parse(RowWk.head.DataKubun))
                                    {
                                        strKubunWk[i] = RowWk;
                                    }

                                    // blnFlg false stops the new row from being appended as a
                                    // separate entry.
                                    blnFlg = false;
                                    break;
                                }
                            }
                        }
                        // A row with an unseen race key is appended in read order; the list is not
                        // sorted afterwards.
                        if (blnFlg)
                        {
                            if (strKubunWk == null)
                            {
                                strKubunWk = new List<JV_HR_PAY>();
                            }
                            strKubunWk.Add(RowWk);
                        }
                    }
                }
                else
                {
                    strKubunWk = null;
                }

                // A null input returns null; otherwise the merged list is returned in first-seen
                // order.
                return strKubunWk;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        #region データにアクセス(No.44)

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(馬名)
        /// </summary>
        /// <param name="blnMode">True:前方一致 False:部分一致</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="SarchData">ヨミ</param>
        /// <param name="ResultData">List</param>
        /// <param name="intSearchCnt">検索個数</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(馬名)
        /// </returns>
        public bool GfnGetJvGojuonUmaData(bool blnMode, BriraRen.BriraRen.READMODE amsRead, string SarchData, ref List<JV_UM_UMA> ResultData, int intSearchCnt)
        {
            // blnRetc2 marks whether the current row still belongs to the search.
            bool blnRetc = false;
            bool blnRetc2 = false;
            // Selects index 1 or 2 of JV_UM_UMA, both created by GfnJRAVANAddIndex.
            ushort IndexId = 0;
            // Counts the rows added in this call, to bound the loop.
            int intCnt = 0;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_UM_UMA recJV_UM_UMA = new JV_UM_UMA();
            String strLineWk = "";

            try
            {
                // 目的のインデックスセット
                if (blnMode)
                {
                    // 前方一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];
                    // Index 1 is BameiKana alone, so rows of every DelKubun are read.
                    IndexId = 1;

                    // ＪＲＡＶＡＮデータ(競走馬マスタ)情報
                    SelectInfoArray[0].strFiledName = "BameiKana";// 馬名
                    // The whole search text is the key, so the GEQ read starts at the first name
                    // that sorts at or after it.
                    SelectInfoArray[0].strFindStr = SarchData;
                }
                else
                {
                    // 部分一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[2];
                    // Index 2 puts DelKubun first, so the scan stays within rows whose DelKubun is
                    // "0".
                    IndexId = 2;

                    // ＪＲＡＶＡＮデータ(競走馬マスタ)情報
                    SelectInfoArray[0].strFiledName = "DelKubun";// 競走馬削除区分
                    // The DelKubun key is fixed at "0"; only the name part comes from the caller.
                    SelectInfoArray[0].strFindStr = "0";
                    SelectInfoArray[1].strFiledName = "BameiKana";// 馬名
                    SelectInfoArray[1].strFindStr = SarchData;
                }

                // The caller's amsRead decides where reading starts: READ_FIRST positions on the
                // search key, and a READ_NEXT value continues from where a previous call stopped,
                // which allows paging.
                do
                {
                    // COMP_GEQ with the selected index returns names at or after SarchData in
                    // index order.
                    blnRetc = briraRenJv.DataSelect("JV_UM_UMA", IndexId, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    // Only the local copy of amsRead changes, so the caller's value stays as it
                    // was.
                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_UM_UMA.Initialize();
                    recJV_UM_UMA.SetDataB(ref strLineWk);

                    // A decoded row with an empty BameiKana ends the scan.
                    if (recJV_UM_UMA.BameiKana == "")
                    {
                        break;
                    }

                    blnRetc2 = false;
                    if (blnMode)
                    {// 前方一致
                        // Rows are kept while the first character of the kana matches the first
                        // character of SarchData; an empty SarchData makes Substring throw.
                        if (recJV_UM_UMA.BameiKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            blnRetc2 = true;
                        }
                    }
                    else
                    {// 部分一致
                        // With index 2, a row must also carry DelKubun "0"; the index order
                        // normally keeps it so until the group ends.
                        if (recJV_UM_UMA.BameiKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            // A row whose DelKubun is not "0" ends the scan, because the check
                            // above sets blnRetc2 to false.
                            if (recJV_UM_UMA.DelKubun.Equals("0"))
                            {
                                blnRetc2 = true;
                            }
                        }
                    }

                    // The first row outside the same leading kana character ends the read instead
                    // of being skipped, because the index order puts all remaining rows past it.
                    if (!blnRetc2)
                    {
                        break;
                    }

                    if (ResultData == null)
                    {
                        ResultData = new List<JV_UM_UMA>();
                    }
                    // Rows are appended, so a list passed in by the caller, for example from an
                    // earlier page, keeps its entries.
                    ResultData.Add(recJV_UM_UMA);
                    // The loop repeats while intSearchCnt >= intCnt; for example, with
                    // intSearchCnt 3, up to four rows are added, and with 0, a single row.
                    intCnt = intCnt + 1;

                } while (intSearchCnt >= intCnt);

                // True when ResultData holds rows, including rows the caller passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手名)
        /// </summary>
        /// <param name="blnMode">True:前方一致 False:部分一致</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="SarchData">ヨミ</param>
        /// <param name="ResultData">List</param>
        /// <param name="intSearchCnt">検索個数</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手名)
        /// </returns>
        public bool GfnGetJvGojuonKisyuData(bool blnMode, BriraRen.BriraRen.READMODE amsRead, string SarchData, ref List<JV_KS_KISYU> ResultData, int intSearchCnt)
        {
            bool blnRetc = false;
            bool blnRetc2 = false;
            ushort IndexId = 0;
            int intCnt = 0;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_KS_KISYU recJV_KS_KISYU = new JV_KS_KISYU();
            String strLineWk = "";

            try
            {
                // 目的のインデックスセット
                if (blnMode)
                {
                    // 前方一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];
                    // Prefix mode: JV_KS_KISYU index 1 on KisyuNameKana alone.
                    IndexId = 1;

                    // ＪＲＡＶＡＮデータ(騎手マスタ)情報
                    SelectInfoArray[0].strFiledName = "KisyuNameKana";// 騎手名
                    SelectInfoArray[0].strFindStr = SarchData;
                }
                else
                {
                    // 部分一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[2];
                    // Other mode: index 2, which starts with DelKubun "0" and then KisyuNameKana.
                    IndexId = 2;

                    // ＪＲＡＶＡＮデータ(騎手マスタ)情報
                    SelectInfoArray[0].strFiledName = "DelKubun";// 騎手削除区分
                    SelectInfoArray[0].strFindStr = "0";
                    SelectInfoArray[1].strFiledName = "KisyuNameKana";// 騎手名
                    SelectInfoArray[1].strFindStr = SarchData;
                }

                do
                {
                    // The same paging and GEQ read as the horse-name search, against the jockey
                    // table.
                    blnRetc = briraRenJv.DataSelect("JV_KS_KISYU", IndexId, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_KS_KISYU.Initialize();
                    recJV_KS_KISYU.SetDataB(ref strLineWk);

                    // The end marker tested here is KisyuName, while the prefix check below uses
                    // KisyuNameKana.
                    if (recJV_KS_KISYU.KisyuName == "")
                    {
                        break;
                    }

                    // blnRetc2 is reset per row; it becomes true only when the kana's first
                    // character matches, and, in the second mode, DelKubun is "0".
                    blnRetc2 = false;
                    if (blnMode)
                    {
                        // 前方一致
                        if (recJV_KS_KISYU.KisyuNameKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            blnRetc2 = true;
                        }
                    }
                    else
                    {
                        // 部分一致
                        if (recJV_KS_KISYU.KisyuNameKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            if (recJV_KS_KISYU.DelKubun.Equals("0"))
                            {
                                blnRetc2 = true;
                            }
                        }
                    }

                    // The first non-matching row ends the read; it is not added.
                    if (!blnRetc2)
                    {
                        break;
                    }

                    if (ResultData == null)
                    {
                        ResultData = new List<JV_KS_KISYU>();
                    }
                    ResultData.Add(recJV_KS_KISYU);
                    // Same bound as the horse-name search: up to intSearchCnt+1 rows are added per
                    // call.
                    intCnt = intCnt + 1;

                } while (intSearchCnt >= intCnt);

                // True when ResultData holds rows, including rows the caller passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師名)
        /// </summary>
        /// <param name="blnMode">True:前方一致 False:部分一致</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="SarchData">ヨミ</param>
        /// <param name="ResultData">List</param>
        /// <param name="intSearchCnt">検索個数</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師名)
        /// </returns>
        public bool GfnGetJvGojuonCyoukyoushiData(bool blnMode, BriraRen.BriraRen.READMODE amsRead, string SarchData, ref List<JV_CH_CHOKYOSI> ResultData, int intSearchCnt)
        {
            bool blnRetc = false;
            bool blnRetc2 = false;
            ushort IndexId = 0;
            int intCnt = 0;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_CH_CHOKYOSI recJV_CH_CHOKYOSI = new JV_CH_CHOKYOSI();
            String strLineWk = "";

            try
            {
                // 目的のインデックスセット
                if (blnMode)
                {
                    // 前方一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];
                    // Prefix mode: JV_CH_CHOKYOSI index 1 on ChokyosiNameKana alone.
                    IndexId = 1;

                    // ＪＲＡＶＡＮデータ(調教師マスタ)情報
                    SelectInfoArray[0].strFiledName = "ChokyosiNameKana";// 調教師名
                    SelectInfoArray[0].strFindStr = SarchData;
                }
                else
                {
                    // 部分一致
                    SelectInfoArray = new BriraRen.BriraRen.SelectInfo[2];
                    // Other mode: index 2, which starts with DelKubun "0" and then
                    // ChokyosiNameKana.
                    IndexId = 2;

                    // ＪＲＡＶＡＮデータ(調教師マスタ)情報
                    SelectInfoArray[0].strFiledName = "DelKubun";// 調教師削除区分
                    SelectInfoArray[0].strFindStr = "0";
                    SelectInfoArray[1].strFiledName = "ChokyosiNameKana";// 調教師名
                    SelectInfoArray[1].strFindStr = SarchData;
                }

                do
                {
                    // The same paging and GEQ read as the other two name searches, against the
                    // trainer table.
                    blnRetc = briraRenJv.DataSelect("JV_CH_CHOKYOSI", IndexId, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_CH_CHOKYOSI.Initialize();
                    recJV_CH_CHOKYOSI.SetDataB(ref strLineWk);

                    // A row with an empty ChokyosiNameKana ends the scan.
                    if (recJV_CH_CHOKYOSI.ChokyosiNameKana == "")
                    {
                        break;
                    }

                    // blnRetc2 is reset per row; a row stays in the result only if its kana starts
                    // with the first character of SarchData and, in the second mode, its DelKubun
                    // is "0".
                    blnRetc2 = false;
                    if (blnMode)
                    {
                        // 前方一致
                        if (recJV_CH_CHOKYOSI.ChokyosiNameKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            blnRetc2 = true;
                        }
                    }
                    else
                    {
                        // 部分一致
                        if (recJV_CH_CHOKYOSI.ChokyosiNameKana.Substring(0, 1).Equals(SarchData.Substring(0, 1)))
                        {
                            if (recJV_CH_CHOKYOSI.DelKubun.Equals("0"))
                            {
                                blnRetc2 = true;
                            }
                        }
                    }

                    // The first non-matching row ends the read; it is not added.
                    if (!blnRetc2)
                    {
                        break;
                    }

                    if (ResultData == null)
                    {
                        ResultData = new List<JV_CH_CHOKYOSI>();
                    }
                    ResultData.Add(recJV_CH_CHOKYOSI);
                    // The count bounds the loop as in the other name searches, at intSearchCnt+1
                    // rows per call.
                    intCnt = intCnt + 1;

                } while (intSearchCnt >= intCnt);

                // True when ResultData holds rows, including rows the caller passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(競走馬マスタ)(No.17)
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="KettoNum">血統登録番号</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(競走馬マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvUmaData(BriraRen.BriraRen.READMODE amsRead, string KettoNum, ref List<JV_UM_UMA> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_UM_UMA recJV_UM_UMA = new JV_UM_UMA();

            try
            {
                string strLineWk = "";

                // A single key field, KettoNum, matched exactly on index 0 of JV_UM_UMA.
                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                 // ＪＲＡＶＡＮデータ(競走馬マスタ)情報
                SelectInfoArray[0].strFiledName = "KettoNum";// 血統登録番号
                // KettoNum is passed unchanged.
                SelectInfoArray[0].strFindStr = KettoNum;

                while (true)
                {
                    // With COMP_EQU, the loop reads rows equal to KettoNum until DataSelect
                    // returns false.
                    blnRetc = briraRenJv.DataSelect("JV_UM_UMA", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    // READ_FIRST starts the search; any other value given by the caller continues
                    // the current position.
                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_UM_UMA.Initialize();
                    recJV_UM_UMA.SetDataB(ref strLineWk);

                    // Each matching row is stored as a new one-element list in ResultData.
                    ResultData = new List<JV_UM_UMA>();
                    ResultData.Add(recJV_UM_UMA);

                }

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手マスタ)(No.17)
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="KisyuCode">騎手コード</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvKisyuData(BriraRen.BriraRen.READMODE amsRead, string KisyuCode, ref List<JV_KS_KISYU> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_KS_KISYU recJV_KS_KISYU = new JV_KS_KISYU();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(騎手マスタ)情報
                SelectInfoArray[0].strFiledName = "KisyuCode";// 騎手コード
                SelectInfoArray[0].strFindStr = KisyuCode;

                while (true)
                {
                    // Exact match on KisyuCode through index 0 of JV_KS_KISYU, in the same pattern
                    // as the horse lookup.
                    blnRetc = briraRenJv.DataSelect("JV_KS_KISYU", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_KS_KISYU.Initialize();
                    recJV_KS_KISYU.SetDataB(ref strLineWk);

                    // Each matching row is stored as a new one-element list in ResultData.
                    ResultData = new List<JV_KS_KISYU>();
                    ResultData.Add(recJV_KS_KISYU);

                }

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師マスタ)(No.17)
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="ChokyosiCode">調教師コード</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvChokyoshiData(BriraRen.BriraRen.READMODE amsRead, string ChokyosiCode, ref List<JV_CH_CHOKYOSI> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_CH_CHOKYOSI recJV_CH_CHOKYOSI = new JV_CH_CHOKYOSI();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(調教師マスタ)情報
                SelectInfoArray[0].strFiledName = "ChokyosiCode";// 調教師コード
                SelectInfoArray[0].strFindStr = ChokyosiCode;

                while (true)
                {
                    // Exact match on ChokyosiCode through index 0 of JV_CH_CHOKYOSI, in the same
                    // pattern as the horse and jockey lookups.
                    blnRetc = briraRenJv.DataSelect("JV_CH_CHOKYOSI", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_CH_CHOKYOSI.Initialize();
                    recJV_CH_CHOKYOSI.SetDataB(ref strLineWk);

                    // Each matching row is stored as a new one-element list in ResultData.
                    ResultData = new List<JV_CH_CHOKYOSI>();
                    ResultData.Add(recJV_CH_CHOKYOSI);
                }

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(競走馬マスタ)(No.17)
        /// </summary>
        /// <param name="KettoNum">血統登録番号</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="amsCompPare">COMPPARE</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(競走馬マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvUmaData(string KettoNum, BriraRen.BriraRen.READMODE amsRead, BriraRen.BriraRen.COMPPARE amsCompPare, ref List<JV_UM_UMA> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_UM_UMA recJV_UM_UMA = new JV_UM_UMA();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(競走馬マスタ)情報
                SelectInfoArray[0].strFiledName = "KettoNum";// 血統登録番号
                SelectInfoArray[0].strFindStr = KettoNum;

                do
                {
                    // The caller chooses both the comparison and the read mode, so this one method
                    // serves exact lookups and forward scans from KettoNum.
                    blnRetc = briraRenJv.DataSelect("JV_UM_UMA", 0, SelectInfoArray, ref objLineData, amsCompPare, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    recJV_UM_UMA.Initialize();
                    recJV_UM_UMA.SetDataB(ref strLineWk);

                    // Rows are appended, so a list passed in keeps its earlier entries.
                    if (ResultData == null)
                    {
                        ResultData = new List<JV_UM_UMA>();
                    }

                    ResultData.Add(recJV_UM_UMA);

                    // Every branch sets READ_NEXT, so all reads after the first continue from the
                    // current position. The loop condition then decides: with COMP_EQU, the body
                    // runs once and at most one row is added; with any other comparison, reading
                    // goes on until DataSelect returns false, with no stop on the key.
                    switch (amsRead)
                    {
                        case BriraRen.BriraRen.READMODE.READ_FIRST:
                        case BriraRen.BriraRen.READMODE.READ_NEXT:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;
                            break;
                        default:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ
                            break;
                    }

                } while (!amsCompPare.Equals(BriraRen.BriraRen.COMPPARE.COMP_EQU));

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手マスタ)(No.17)
        /// </summary>
        /// <param name="KisyuCode">騎手コード</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="amsCompPare">COMPPARE</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvKisyuData(string KisyuCode, BriraRen.BriraRen.READMODE amsRead, BriraRen.BriraRen.COMPPARE amsCompPare, ref List<JV_KS_KISYU> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_KS_KISYU recJV_KS_KISYU = new JV_KS_KISYU();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(騎手マスタ)情報
                SelectInfoArray[0].strFiledName = "KisyuCode";// 騎手コード
                SelectInfoArray[0].strFindStr = KisyuCode;

                do
                {
                    // Jockey version of the comparison-driven read: KisyuCode on index 0, with the
                    // caller's comparison and read mode.
                    blnRetc = briraRenJv.DataSelect("JV_KS_KISYU", 0, SelectInfoArray, ref objLineData, amsCompPare, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    recJV_KS_KISYU.Initialize();
                    recJV_KS_KISYU.SetDataB(ref strLineWk);

                    // The list is created only when ResultData arrives as null; otherwise rows are
                    // appended.
                    if (ResultData == null)
                    {
                        ResultData = new List<JV_KS_KISYU>();
                    }

                    ResultData.Add(recJV_KS_KISYU);

                    // As in the horse version, the next read is always READ_NEXT, and COMP_EQU
                    // limits the call to one row.
                    switch (amsRead)
                    {
                        case BriraRen.BriraRen.READMODE.READ_FIRST:
                        case BriraRen.BriraRen.READMODE.READ_NEXT:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;
                            break;
                        default:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ
                            break;
                    }

                } while (!amsCompPare.Equals(BriraRen.BriraRen.COMPPARE.COMP_EQU));

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師マスタ)(No.17)
        /// </summary>
        /// <param name="ChokyosiCode">調教師コード</param>
        /// <param name="amsRead">READMODE</param>
        /// <param name="amsCompPare">COMPPARE</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvChokyoshiData(string ChokyosiCode, BriraRen.BriraRen.READMODE amsRead, BriraRen.BriraRen.COMPPARE amsCompPare, ref List<JV_CH_CHOKYOSI> ResultData)
        {
            // Holds each DataSelect result and ends the loop when a read fails.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_CH_CHOKYOSI recJV_CH_CHOKYOSI = new JV_CH_CHOKYOSI();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(調教師マスタ)情報
                SelectInfoArray[0].strFiledName = "ChokyosiCode";// 調教師コード
                SelectInfoArray[0].strFindStr = ChokyosiCode;

                do
                {
                    // Trainer version of the comparison-driven read: ChokyosiCode on index 0, with
                    // the caller's comparison and read mode.
                    blnRetc = briraRenJv.DataSelect("JV_CH_CHOKYOSI", 0, SelectInfoArray, ref objLineData, amsCompPare, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    strLineWk = objLineData.ToString();
                    recJV_CH_CHOKYOSI.Initialize();
                    recJV_CH_CHOKYOSI.SetDataB(ref strLineWk);

                    // The list is created only when ResultData arrives as null; otherwise rows are
                    // appended.
                    if (ResultData == null)
                    {
                        ResultData = new List<JV_CH_CHOKYOSI>();
                    }

                    ResultData.Add(recJV_CH_CHOKYOSI);

                    // The next read is always READ_NEXT; only a comparison other than COMP_EQU
                    // keeps the loop going past the first row.
                    switch (amsRead)
                    {
                        case BriraRen.BriraRen.READMODE.READ_FIRST:
                        case BriraRen.BriraRen.READMODE.READ_NEXT:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;
                            break;
                        default:
                            amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ
                            break;
                    }

                } while (!amsCompPare.Equals(BriraRen.BriraRen.COMPPARE.COMP_EQU));

                // True when ResultData holds rows, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion

        /// <summary>
        /// ＪＲＡＶＡＮデータベース保存データ(払戻結果)を入力された開催年月日の範囲・場コードで検索
        /// </summary>
        /// <param name="KaisaiDateStart">KaisaiDateStart</param>
        /// <param name="KaisaiDateEnd">KaisaiDateEnd</param>
        /// <param name="JyoCd">JyoCd</param>
        /// <param name="ResultData">ResultData</param>
        /// <returns>
        ///   正常時  True
        /// </returns>
        public bool GfnGetJvHrPayDataDayFromTo(string KaisaiDateStart, string KaisaiDateEnd, string JyoCd, ref List<JV_HR_PAY> ResultData)
        {
            // blnRetc controls the read loop and is recomputed from the list at the end.
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_HR_PAY jv_hr_payWk;
            // Payout rows that pass the DataKubun filter, before one row per race is kept.
            List<JV_HR_PAY> wkList = null;

            try
            {
                // The first DataSelect positions on the start key; later calls continue after the
                // current row.
                BriraRen.BriraRen.READMODE readMode = BriraRen.BriraRen.READMODE.READ_FIRST;

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[6];

                jv_hr_payWk = new JV_HR_PAY();

                // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[0].strFiledName = "Year";        // ＪＲＡＶＡＮデータ情報
                // KaisaiDateStart is read as yyyymmdd; the year is the first four characters, the
                // month and day the next four.
                SelectInfoArray[0].strFindStr = KaisaiDateStart.Substring(0, 4);
                SelectInfoArray[1].strFiledName = "MonthDay";    // ＪＲＡＶＡＮデータ情報
                SelectInfoArray[1].strFindStr = KaisaiDateStart.Substring(4, 4);
                SelectInfoArray[2].strFiledName = "JyoCD";       // 場コード
                // The place code joins the start key; Kaiji, Nichiji and RaceNum are left empty,
                // and the checks below bound the scan.
                SelectInfoArray[2].strFindStr = JyoCd;
                SelectInfoArray[3].strFiledName = "Kaiji";       // 開催回数（[第N回]）
                SelectInfoArray[3].strFindStr = "";
                SelectInfoArray[4].strFiledName = "Nichiji";     // 開催日目（[N日目]）
                SelectInfoArray[4].strFindStr = "";
                SelectInfoArray[5].strFiledName = "RaceNum";        // 競走番号
                SelectInfoArray[5].strFindStr = "";

                while (true)
                {
                    // COMP_GEQ moves forward through all payout rows from the start key, across
                    // places, until the end date is passed.
                    blnRetc = briraRenJv.DataSelect("JV_HR_PAY", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_GEQ, readMode);
                    if (!blnRetc)
                    {
                        break;
                    }

                    string strLineWk;
                    strLineWk = objLineData.ToString();
                    jv_hr_payWk.Initialize();
                    jv_hr_payWk.SetDataB(ref strLineWk);

                    // The numeric date comparison ends the scan once a row is dated after
                    // KaisaiDateEnd; for example, end 20240331 stops at a row dated 20240401, and
                    // a row dated 20240331 is still read.
                    if (long.Parse(KaisaiDateEnd) < long.Parse(jv_hr_payWk.id.Year + jv_hr_payWk.id.MonthDay)) break;

                    // Rows from other places inside the date range are skipped without ending the
                    // scan.
                    if (jv_hr_payWk.id.JyoCD.Equals(JyoCd))
                    {
                        // ResultData is created at the first row of the requested place, even if
                        // that row is then rejected by DataKubun.
                        if (ResultData == null)
                        {
                            ResultData = new List<JV_HR_PAY>();
                        }

                        // データ区分チェック
                        if (this.DataKubunCheckHrPay(jv_hr_payWk.head.DataKubun))
                        {
                            // Accepted rows are collected in wkList, not in ResultData, so they
                            // can be merged per race below.
                            if (wkList==null)
                            {
                                wkList = new List<JV_HR_PAY>();
                            }
                            wkList.Add(jv_hr_payWk);
                        }
                    }

                    readMode = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                // When rows were collected, ResultData is replaced with the merged list, one
                // payout row per race and in first-seen order.
                if (wkList != null)
                {
                    ResultData = new List<JV_HR_PAY>();
                    ResultData = JvHrPayDataKubunSelect(wkList);
                }

                // True only when ResultData holds at least one row.
                blnRetc = false;
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Amsデータベースパスを設定する
        /// </summary>
        /// <returns>
        ///   正常時  True
        /// </returns>
        public bool GfnSetBriraRenPath()
        {
            // Points the shared handle at the stored directory without the JV-Link check or index
            // creation; useful after JRA_VAN_DIRECTORY changes.
            try
            {
                // JRA-VANデータベースのパスを設定する
                ((BriraRen.BriraRen)briraRenJv).BriraRenPath = Jra_Van_Directory;
                // Always true when the assignment does not throw.
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// ＪＲＡＶＡＮデータベースから共通用の馬情報を取得
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="KettoNum">血統登録番号</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(競走馬マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvUmaCdNmData(BriraRen.BriraRen.READMODE amsRead, string KettoNum, ref List<Common.RaceRecoveryRankingMainData> ResultData)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_UM_UMA recJV_UM_UMA = new JV_UM_UMA();
            // One result entry is created before the loop and filled for each row read.
            Common.RaceRecoveryRankingMainData wkRaceRecoveryRankingMainData = new Common.RaceRecoveryRankingMainData();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(競走馬マスタ)情報
                SelectInfoArray[0].strFiledName = "KettoNum";// 血統登録番号
                SelectInfoArray[0].strFindStr = KettoNum;

                while (true)
                {
                    // Exact KettoNum lookup on index 0 of JV_UM_UMA; reading continues until
                    // DataSelect returns false.
                    blnRetc = briraRenJv.DataSelect("JV_UM_UMA", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    // Only a READ_FIRST value is changed; any other caller value is used unchanged
                    // for every read.
                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_UM_UMA.Initialize();
                    recJV_UM_UMA.SetDataB(ref strLineWk);

                    // ResultData is created only when it arrives as null; otherwise entries are
                    // appended to the caller's list.
                    if (ResultData==null)
                    {
                        ResultData = new List<Common.RaceRecoveryRankingMainData>();
                    }

                    // Only three values are copied into the shared entry type: KettoNum becomes
                    // Code, Bamei becomes Name, and DelKubun is copied as is.
                    wkRaceRecoveryRankingMainData.Code = recJV_UM_UMA.KettoNum;
                    wkRaceRecoveryRankingMainData.Name = recJV_UM_UMA.Bamei;
                    wkRaceRecoveryRankingMainData.DelKubun = recJV_UM_UMA.DelKubun;
                    ResultData.Add(wkRaceRecoveryRankingMainData);

                }

                // True when ResultData holds entries, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// ＪＲＡＶＡＮデータベースから共通用の騎手情報を取得
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="KisyuCode">騎手コード</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(騎手マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvKisyuCdNmData(BriraRen.BriraRen.READMODE amsRead, string KisyuCode, ref List<Common.RaceRecoveryRankingMainData> ResultData)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_KS_KISYU recJV_KS_KISYU = new JV_KS_KISYU();
            // One result entry is created before the loop and filled for each row read.
            Common.RaceRecoveryRankingMainData wkRaceRecoveryRankingMainData = new Common.RaceRecoveryRankingMainData();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(騎手マスタ)情報
                SelectInfoArray[0].strFiledName = "KisyuCode";// 騎手コード
                SelectInfoArray[0].strFindStr = KisyuCode;

                while (true)
                {
                    // Exact KisyuCode lookup on index 0 of JV_KS_KISYU, read until DataSelect
                    // returns false.
                    blnRetc = briraRenJv.DataSelect("JV_KS_KISYU", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_KS_KISYU.Initialize();
                    recJV_KS_KISYU.SetDataB(ref strLineWk);

                    if (ResultData == null)
                    {
                        ResultData = new List<Common.RaceRecoveryRankingMainData>();
                    }

                    // KisyuCode becomes Code and KisyuName becomes Name, the same shape the horse
                    // version produces, so callers can treat horses and jockeys alike.
                    wkRaceRecoveryRankingMainData.Code = recJV_KS_KISYU.KisyuCode;
                    wkRaceRecoveryRankingMainData.Name = recJV_KS_KISYU.KisyuName;
                    wkRaceRecoveryRankingMainData.DelKubun = recJV_KS_KISYU.DelKubun;
                    ResultData.Add(wkRaceRecoveryRankingMainData);

                }

                // True when ResultData holds entries, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// ＪＲＡＶＡＮデータベースから共通用の調教師情報を取得
        /// </summary>
        /// <param name="amsRead">READMODE</param>
        /// <param name="ChokyosiCode">調教師コード</param>
        /// <returns>
        /// ＪＲＡＶＡＮデータベース保存データ(調教師マスタ)(無し:Null)
        /// </returns>
        public bool GfnGetJvChokyoshiCdNmData(BriraRen.BriraRen.READMODE amsRead, string ChokyosiCode, ref List<Common.RaceRecoveryRankingMainData> ResultData)
        {
            bool blnRetc = false;
            object objLineData = "";
            BriraRen.BriraRen.SelectInfo[] SelectInfoArray;
            JV_CH_CHOKYOSI recJV_CH_CHOKYOSI = new JV_CH_CHOKYOSI();
            // One result entry is created before the loop and filled for each row read.
            Common.RaceRecoveryRankingMainData wkRaceRecoveryRankingMainData = new Common.RaceRecoveryRankingMainData();

            try
            {
                string strLineWk = "";

                SelectInfoArray = new BriraRen.BriraRen.SelectInfo[1];

                // ＪＲＡＶＡＮデータ(調教師マスタ)情報
                SelectInfoArray[0].strFiledName = "ChokyosiCode";// 調教師コード
                SelectInfoArray[0].strFindStr = ChokyosiCode;

                while (true)
                {
                    // Exact ChokyosiCode lookup on index 0 of JV_CH_CHOKYOSI, read until
                    // DataSelect returns false.
                    blnRetc = briraRenJv.DataSelect("JV_CH_CHOKYOSI", 0, SelectInfoArray, ref objLineData, BriraRen.BriraRen.COMPPARE.COMP_EQU, amsRead);
                    if (!blnRetc)
                    {
                        break;
                    }

                    if (amsRead == BriraRen.BriraRen.READMODE.READ_FIRST) amsRead = BriraRen.BriraRen.READMODE.READ_NEXT;// 最初であれば、次読込へ

                    strLineWk = objLineData.ToString();
                    recJV_CH_CHOKYOSI.Initialize();
                    recJV_CH_CHOKYOSI.SetDataB(ref strLineWk);

                    if (ResultData == null)
                    {
                        ResultData = new List<Common.RaceRecoveryRankingMainData>();
                    }

                    // ChokyosiCode becomes Code and ChokyosiName becomes Name, matching the horse
                    // and jockey versions.
                    wkRaceRecoveryRankingMainData.Code = recJV_CH_CHOKYOSI.ChokyosiCode;
                    wkRaceRecoveryRankingMainData.Name = recJV_CH_CHOKYOSI.ChokyosiName;
                    wkRaceRecoveryRankingMainData.DelKubun = recJV_CH_CHOKYOSI.DelKubun;
                    ResultData.Add(wkRaceRecoveryRankingMainData);
                }

                // True when ResultData holds entries, whether from this call or as passed in.
                if (ResultData != null && ResultData.Count != 0)
                {
                    blnRetc = true;
                }

                return blnRetc;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }


}
