/*
 * Keeps the application's own database in a UMADB folder beside the executable, using one
 * BriraRen.BriraRenDiv object. On startup it creates or converts the database and its four tables;
 * afterwards it reads and writes configuration entries, favorites and search conditions. Each
 * record goes through an AnalyzeUmaAppTable structure: writes build a string with GetWriteData for
 * DataWrite, and reads fill an index structure, call SetIndex, run DataSelect and parse the result
 * with SetDataB. Scans seek with READ_FIRST and then walk with READ_NEXT. Every method shares
 * briraRenApp, whose ErrCode reflects the latest call, so several results are decided by reading
 * ErrCode after another call.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.IO;
using System.Reflection;

namespace AnalyzeUma
{
    /// <summary>
    /// Besides the library object it holds only the folder path. Most public methods report success
    /// as true or false, and every catch block rethrows, so callers must handle both a false result
    /// and exceptions.
    /// </summary>
    public class AnalyzeUmaAppDb
    {
        //==================================================
        //  共有ﾌﾟﾛﾊﾟﾃｨ
        //==================================================

        /// <summary>ﾃﾞｰﾀﾍﾞｰｽｱｸｾｽｸﾗｽ</summary>
        private BriraRenDiv.BriraRenDiv briraRenApp = new BriraRenDiv.BriraRenDiv();

        /// <summary>ﾃﾞｰﾀﾍﾞｰｽフォルダ</summary>
        private const string UMADBFORDERNAME = "\\UMADB";

        /// <summary>ﾃﾞｰﾀﾍﾞｰｽパスを取得する</summary>
        private string mstrDbPth = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);

        /// <summary>
        /// Returns the library's status for whatever call ran last, which includes calls made
        /// inside this class, so a caller reading it after a public method sees that method's final
        /// library status.
        /// </summary>
        public BriraRen.BriraRen.ERR_STATUS BriraRenErrStatus {
            get {
                return this.briraRenApp.ErrCode;
            }
        }
        /// <summary>
        /// Message text matching BriraRenErrStatus, taken from the same shared object and therefore
        /// also describing the most recent library call.
        /// </summary>
        public string BriraRenErrString {
            get {
                return this.briraRenApp.ErrMessage;
            }
        }

        /// <summary>
        /// ﾃﾞｰﾀﾍﾞｰｽｴﾗｰ発生時処理
        /// 定数設定対応用にﾒｯｾｰｼﾞﾎﾞｯｸｽ表示処理は行わない
        /// </summary>
        /// <returns></returns>
        public bool GfnDbErrorCheck()
        {
            try
            {
                // Treats a missing record and a write of identical data as success alongside
                // NO_ERR. This is what lets the config getters finish with true and keep their
                // default output when an entry has never been saved.
                switch (briraRenApp.ErrCode)
                {
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                    case BriraRen.BriraRen.ERR_STATUS.ERR_WRITE_DATA_SAME:
                        //ｴﾗｰｺｰﾄﾞが該当ｴﾗｰの場合はtrueを戻す
                        return true;
                    // Any other status joins the code name and message with a full-width colon and
                    // passes them to Common.LM.ErrLog. It then returns false, and callers stop at
                    // that point and return false themselves.
                    default:
                        //ｴﾗｰﾛｸﾞ出力
                        Common.LM.ErrLog(briraRenApp.ErrCode.ToString() + "：" + briraRenApp.ErrMessage);
                        return false;
                }
            }
            catch (Exception ex)
            {
                // Every catch block in this class rethrows the caught exception. Parse failures,
                // IO errors and library exceptions therefore reach the caller as exceptions, never
                // as a false result.
                throw ex;
            }
        }



        /// <summary>
        /// Prepares the database at startup and returns false after an error message when it cannot
        /// be used. It sets the folder and reads the database information. If that works, it checks
        /// the stored application name and converts the structure when ERR_DB_CONVERT is reported.
        /// If the database is missing or the path is bad, it creates the database. Any other
        /// failure ends it. All three success paths then go through table creation. Common's splash
        /// flags are set before each error message is shown.
        /// </summary>
        public bool GfnAnalyzeUmaAppDbInit()
        {
            bool blnRes = false;
            // Filled by DBInfoGet. Of the three values, only strAppName is examined afterwards.
            string strCreateDBDate = "";
            string strLastConnectDBDate = "";
            string strAppName = "";

            try
            {
                //ﾌｫﾙﾀﾞ指定
                briraRenApp.BriraRenPath = mstrDbPth + UMADBFORDERNAME;

                //ﾃﾞｰﾀﾍﾞｰｽ情報の取得
                blnRes = briraRenApp.DBInfoGet(ref strCreateDBDate, ref strLastConnectDBDate, ref strAppName);

                if (blnRes)
                {
                    // MfnAnalyzeUmaAppDbCreate passes Common.APP_NAME to DBCreate. A database
                    // reporting any other name is refused: it is neither converted nor given
                    // tables.
                    if (!strAppName.Equals(Common.APP_NAME)) {
                        //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを強制的に閉じる
                        Common.SplashWindowForceCloseFlg = true;

                        MsgAppNameMismatch();

                        //ｴﾗｰ終了
                        return false;
                    } else {
                        //構造変更が在るのでｺﾝﾊﾞｰﾄ処理実行
                        if (briraRenApp.ErrCode == BriraRen.BriraRen.ERR_STATUS.ERR_DB_CONVERT) {
                            //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを表示
                            Common.SplashWindowVisibilityFlg = true;

                            // DBInfoGet can succeed while leaving ERR_DB_CONVERT in ErrCode, which
                            // is why the status is checked inside the success branch. The
                            // information message is shown with SplashWindowVisibilityFlg set to
                            // true, and the flag is cleared again before the conversion starts.
                            MsgDbConvert();

                            //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを非表示
                            Common.SplashWindowVisibilityFlg = false;

                            // Set once the conversion notice has been shown and before DataConvert
                            // runs. It therefore stays true even when the conversion then fails.
                            Common.DBConverMsgFlg = true;

                            //ｺﾝﾊﾞｰﾄ処理の実行
                            if (briraRenApp.DataConvert() == false) {
                                //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを強制的に閉じる
                                Common.SplashWindowForceCloseFlg = true;

                                //ｴﾗｰﾒｯｾｰｼﾞ出力
                                if (briraRenApp.ErrCode != BriraRen.BriraRen.ERR_STATUS.NO_ERR) {
                                    //ｴﾗｰﾛｸﾞ出力
                                    Common.LM.ErrLog(briraRenApp.ErrMessage);
                                }
                                // After a failed conversion, ErrMessage goes to ErrLog only if a
                                // status other than NO_ERR was recorded. The fixed failure message
                                // follows, and the method returns false without touching the
                                // tables.
                                MsgDbConvertError();

                                //ｴﾗｰ終了
                                return false;
                            }
                        }
                    }
                }
                else
                {
                    // A failed DBInfoGet is split by status. A missing database or an unusable
                    // directory path leads to creating a new database. Any other status is treated
                    // as unrecoverable, and the library's own message is shown.
                    switch (briraRenApp.ErrCode)
                    {
                        //ﾏｽﾀｲﾝﾃﾞｯｸｽｱｸｾｽ失敗
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DB_NOT_EXIST:
                        //ｵｰﾌﾟﾝ状態がNULL
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DIR_PATH:

                            //分析ＵＭＡﾃﾞｰﾀﾍﾞｰｽの作成
                            if (MfnAnalyzeUmaAppDbCreate() == false)
                            {
                                //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを強制的に閉じる
                                Common.SplashWindowForceCloseFlg = true;

                                // Creation failed: the force-close flag is set first and then the
                                // fixed creation error is shown, matching the order used on every
                                // other error path here.
                                MsgDbCreateError();

                                //ｴﾗｰ終了
                                return false;
                            }
                            // A successful creation falls through to table creation, the same step
                            // an existing or converted database reaches.
                            break;

                        default:
                            //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを強制的に閉じる
                            Common.SplashWindowForceCloseFlg = true;
                            
                            //ﾃﾞｰﾀﾍﾞｰｽ情報の取得エラー
                            //ｴﾗｰﾛｸﾞ出力
                            Common.LM.ErrLog(briraRenApp.ErrMessage);
                            // MsgDbInfoError shows ErrMessage itself instead of a fixed text, so
                            // what the user reads depends on the library.
                            MsgDbInfoError();

                            //ｴﾗｰ終了
                            return false;
                    }
                }

                //ﾃｰﾌﾞﾙ作成
                if (MfnAnalyzeUmaAppTableCreate() == false)
                {
                    //ｽﾌﾟﾗｯｼｭｳｨﾝﾄﾞｳを強制的に閉じる
                    Common.SplashWindowForceCloseFlg = true;

                    // Reached from the existing, converted and newly created paths alike. Because
                    // tables that already exist are accepted, running Init again on a complete
                    // database passes this step.
                    MsgTableCreateError();

                    //ｴﾗｰ終了
                    return false;
                }

                // True here means the folder, the database and all four tables exist or were
                // accepted.
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        //画面表示（WPF）
        private void MsgAppNameMismatch()
        {
            // Each Msg helper passes a message, icon, OK button and title to Common.LM.MsgBox.
            // They differ only in text and icon, and only MsgDbInfoError uses library text instead
            // of a fixed string.
            Common.LM.MsgBox("アプリ名が一致しません。"
                            , MessageBoxImage.Error
                            , MessageBoxButton.OK
                            , "エラー");
        }

        //画面表示（WPF）
        private void MsgDbConvert()
        {
            // The only helper that uses the Information icon and an information title; the other
            // helpers use Error.
            Common.LM.MsgBox("分析ＵＭＡデータファイル形式を最新版に変換します。"
                                , MessageBoxImage.Information
                                , MessageBoxButton.OK
                                , "情報");
        }

        //画面表示（WPF）
        private void MsgDbConvertError()
        {
            Common.LM.MsgBox("分析ＵＭＡデータベースのコンバートに失敗しました。"
                                    , MessageBoxImage.Error
                                    , MessageBoxButton.OK
                                    , "エラー");
        }

        //画面表示（WPF）
        private void MsgDbCreateError()
        {
            Common.LM.MsgBox("分析ＵＭＡデータベースの作成に失敗しました。"
                                    , MessageBoxImage.Error
                                    , MessageBoxButton.OK
                                    , "エラー");
        }

        //画面表示（WPF）
        private void MsgDbInfoError()
        {
            // The text comes from briraRenApp.ErrMessage at the moment of the call, so the helper
            // must run before any other library call replaces that message.
            Common.LM.MsgBox(briraRenApp.ErrMessage
                                , MessageBoxImage.Error
                                , MessageBoxButton.OK
                                , "エラー");
        }

        //画面表示（WPF）
        private void MsgTableCreateError()
        {
            Common.LM.MsgBox("分析ＵＭＡデータベースのテーブル作成に失敗しました。"
                        , MessageBoxImage.Error
                        , MessageBoxButton.OK
                        , "エラー");
        }

        /// <summary>
        /// 分析ＵＭＡデータベース削除
        /// </summary>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnAnalyzeUmaAppDbDelete()
        {
            // Deletes the UMADB folder recursively, including every file in it. A missing folder
            // is not an error and still returns true. Directory.Delete raises an exception for
            // problems such as a file in use, and that exception is rethrown.
            try
            {
                //ﾃﾞｲﾚｸﾄﾘ存在ﾁｪｯｸ
                if (Directory.Exists(mstrDbPth + UMADBFORDERNAME))
                {
                    //ﾃﾞｰﾀﾍﾞｰｽﾌｫﾙﾀﾞを削除する
                    Directory.Delete(mstrDbPth + UMADBFORDERNAME, true);
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 分析ＵＭＡデータベース作成
        /// </summary>
        /// <returns>True:正常,False:異常</returns>
        private bool MfnAnalyzeUmaAppDbCreate()
        {
            bool blnRes = false;

            try
            {
                //ﾌｫﾙﾀﾞの作成
                if (Directory.Exists(mstrDbPth + UMADBFORDERNAME) == false)
                {
                    // Init calls this both for ERR_DB_NOT_EXIST and for ERR_DIR_PATH, so the
                    // folder may or may not exist already. It is only created when absent.
                    Directory.CreateDirectory(mstrDbPth + UMADBFORDERNAME);
                }

                //ﾃﾞｰﾀﾍﾞｰｽの作成
                blnRes = briraRenApp.DBCreate(Common.APP_NAME);

                // The application name passed to DBCreate is what Init later compares against. On
                // failure, ErrMessage goes to ErrLog only if some status was recorded, and Init
                // then shows its own creation error.
                if (blnRes == false) {
                    //ｴﾗｰﾒｯｾｰｼﾞ出力
                    if (briraRenApp.ErrCode != BriraRen.BriraRen.ERR_STATUS.NO_ERR) {
                        //ｴﾗｰﾛｸﾞ出力
                        Common.LM.ErrLog(briraRenApp.ErrMessage);
                    }
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 分析ＵＭＡﾃｰﾌﾞﾙ作成
        /// </summary>
        /// <returns>True:正常,False:異常</returns>
        private bool MfnAnalyzeUmaAppTableCreate()
        {
            //変数の宣言
            AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

            // Creates four tables in a fixed order: configuration, favorites, favorite details and
            // search conditions. Each takes its name and field definitions from
            // AnalyzeUmaAppTable. A false result with ERR_TABLE_EXIST counts as success, so an
            // existing database passes unchanged. Any other failure passes ErrMessage to ErrLog
            // and returns false at once, and the tables after it are not attempted.
            try
            {
                //分析ＵＭＡ環境設定ﾃｰﾌﾞﾙの作成
                //ﾃｰﾌﾞﾙ作成済みの場合は処理をｽｷｯﾌﾟする
                if (briraRenApp.TableCreate(stcTable.TBL_APP_CONFIG, stcTable.GfnGetFieldsAPP_CONFIG()) == false
                    && briraRenApp.ErrCode.Equals(BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST) == false) {
                    //ｴﾗｰﾛｸﾞ出力
                    Common.LM.ErrLog(briraRenApp.ErrMessage);
                    return false;
                }

                //分析ＵＭＡお気に入りﾃｰﾌﾞﾙの作成
                if (briraRenApp.TableCreate(stcTable.TBL_APP_FAVORITE, stcTable.GfnGetFieldsAPP_FAVORITE()) == false
                    && briraRenApp.ErrCode.Equals(BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST) == false) {
                    //ｴﾗｰﾛｸﾞ出力
                    Common.LM.ErrLog(briraRenApp.ErrMessage);
                    return false;
                }

                //分析ＵＭＡお気に入り詳細ﾃｰﾌﾞﾙの作成
                if (briraRenApp.TableCreate(stcTable.TBL_APP_FAVORITEDTL, stcTable.GfnGetFieldsAPP_FAVORITEDTL()) == false
                    && briraRenApp.ErrCode.Equals(BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST) == false) {
                    //ｴﾗｰﾛｸﾞ出力
                    Common.LM.ErrLog(briraRenApp.ErrMessage);
                    return false;
                }

                //分析ＵＭＡ検索条件ﾃｰﾌﾞﾙの作成
                if (briraRenApp.TableCreate(stcTable.TBL_APP_FO_SEARCHCONDITIONS, stcTable.GfnGetFieldsAPP_FO_SEARCHCONDITIONS()) == false
                    && briraRenApp.ErrCode.Equals(BriraRen.BriraRen.ERR_STATUS.ERR_TABLE_EXIST) == false) {
                    //ｴﾗｰﾛｸﾞ出力
                    Common.LM.ErrLog(briraRenApp.ErrMessage);
                    return false;
                }

                return true;

            }
            catch(Exception ex)
            {
                throw ex;
            }
            finally
            {
                stcTable = null;
            }
        }

        /// <summary>
        /// 環境設定用　ﾊﾞｰｼﾞｮﾝ情報を取得する
        /// </summary>
        /// <param name="PintMajor">P(出力)  int ﾒｼﾞｬｰ番号</param>
        /// <param name="PintMinor">P(出力)  int ﾏｲﾅｰ番号</param>
        /// <param name="PintBuild">P(出力)  int ﾋﾞﾙﾄﾞ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnGetConfigDataVersionInfo(ref int PintMajor, ref int PintMinor, ref int PintBuild)
        {
            // Reads three entries that share the same Program and Section and differ only in
            // ConfigKey. Each missing entry becomes -1 in its output instead of causing failure.
            bool blnRes = false;
            object wkvntData = "";
            AnalyzeUmaAppTable stcTable;
            AnalyzeUmaAppTable.APP_CONFIG_INDEX_0 stcIndex0;
            AnalyzeUmaAppTable.APP_CONFIG stcData;

            try
            {
                stcIndex0 = new AnalyzeUmaAppTable.APP_CONFIG_INDEX_0();
                stcTable = new AnalyzeUmaAppTable();
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                //環境設定ﾃｰﾌﾞﾙから該当ﾃﾞｰﾀを取得
                for (int intLoopBh = 1; intLoopBh <= 3; intLoopBh++)
                {
                    //ｲﾝﾃﾞｯｸｽ設定
                    stcIndex0.Initialize();
                    // The loop counter picks the key: 1 gives the major number, 2 the minor number
                    // and any other value (3) the build number. Initialize runs on each pass so
                    // nothing from the previous key remains in the index.
                    stcIndex0.Program = "バージョン情報";
                    stcIndex0.Section = "ファイルバージョン";
                    switch (intLoopBh) {
                        case 1:
                            stcIndex0.ConfigKey = "メジャー番号";
                            break;
                        case 2:
                            stcIndex0.ConfigKey = "マイナー番号";
                            break;
                        default:
                            stcIndex0.ConfigKey = "ビルド番号";
                            break;
                    }
                    // SetIndex is called after all key fields are assigned and before stcIndexInfo
                    // is handed to DataSelect. Moving it earlier would search with the previous
                    // pass's key.
                    stcIndex0.SetIndex();

                    //ﾃﾞｰﾀを取得する
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_CONFIG,
                        (ushort)0,
                        stcIndex0.stcIndexInfo,
                        ref wkvntData,
                        BriraRen.BriraRen.COMPPARE.COMP_EQU,
                        BriraRen.BriraRen.READMODE.READ_FIRST
                        );

                    if (blnRes == true) {
                        //構造体に編集する
                        stcData.SetDataB(wkvntData.ToString());
                        switch (intLoopBh) {
                            case 1:
                                // The stored text is trimmed and parsed with int.Parse. A
                                // non-numeric value throws FormatException, which is rethrown
                                // instead of being turned into false.
                                PintMajor = int.Parse(stcData.ConfigValue.Trim());
                                break;
                            case 2:
                                PintMinor = int.Parse(stcData.ConfigValue.Trim());
                                break;
                            default:
                                PintBuild = int.Parse(stcData.ConfigValue.Trim());
                                break;
                        }
                    } else {
                        //ｴﾗｰﾁｪｯｸ
                        if (GfnDbErrorCheck() == false) {
                            return false;
                        }
                        // Reached only when GfnDbErrorCheck accepted the status, such as
                        // DATA_NOT_FOUND. Example: major stored as "2" and the other two never
                        // written gives outputs 2, -1, -1 and a result of true. Any other error
                        // returns false, and the outputs not yet reached keep the caller's values.
                        switch (intLoopBh) {
                            case 1:
                                PintMajor = -1;
                                break;
                            case 2:
                                PintMinor = -1;
                                break;
                            default:
                                PintBuild = -1;
                                break;
                        }
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　ﾊﾞｰｼﾞｮﾝ情報を設定する
        /// </summary>
        /// <param name="PintMajor">P(入力)  int ﾒｼﾞｬｰ番号</param>
        /// <param name="PintMinor">P(入力)  int ﾏｲﾅｰ番号</param>
        /// <param name="PintBuild">P(入力)  int ﾋﾞﾙﾄﾞ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnSetConfigDataVersionInfo(int PintMajor, int PintMinor, int PintBuild) 
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";
            AnalyzeUmaAppTable.APP_CONFIG stcData;
            AnalyzeUmaAppTable stcTable;

            try {
                //各変数初期化
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();
                stcTable = new AnalyzeUmaAppTable();

                int intLoopBh = 0;
                for (intLoopBh = 1; intLoopBh <= 3; intLoopBh++) {
                    // Initialize clears the previous pass's fields before each of the three
                    // records is built. Each number is written as its decimal text, for example 10
                    // becomes "10", which the getter parses back with int.Parse.
                    stcData.Initialize();
                    stcData.Program = "バージョン情報";
                    stcData.Section = "ファイルバージョン";
                    switch (intLoopBh) {
                        case 1:
                            stcData.ConfigKey = "メジャー番号";
                            stcData.ConfigValue = PintMajor.ToString();
                            break;
                        case 2:
                            stcData.ConfigKey = "マイナー番号";
                            stcData.ConfigValue = PintMinor.ToString();
                            break;
                        default:
                            stcData.ConfigKey = "ビルド番号";
                            stcData.ConfigValue = PintBuild.ToString();
                            break;
                    }
                    stcData.GetWriteData(ref wkstrDt);
                    wkvntData = wkstrDt;

                    //ﾃﾞｰﾀ書込み
                    blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_CONFIG, ref wkvntData, true);

                    // The first failed write stops the loop. Entries already written stay stored,
                    // so a failure on the build number leaves a new major and minor in place. The
                    // failing record string is passed to ErrLog.
                    if (blnRes == false) {
                        //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                        Common.LM.ErrLog("データの書き込みに失敗");
                        Common.LM.ErrLog(wkstrDt);
                        return false;
                    } 
                }

                return true;
            }
            catch (Exception ex) 
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾃﾞｰﾀ書込み
        /// お気に入りｷｰが未指定の場合は採番し、お気に入りﾃﾞｰﾀと検索条件ﾃﾞｰﾀを書込む
        /// </summary>
        /// <param name="pKeyNo">P(入出力)   string 検索条件ｷｰ</param>
        /// <param name="pName">P(入力)    string  名称</param>
        /// <param name="pBtnName">P(入力)    string  ボタン名</param>
        /// <param name="pNote">P(入力)    string  備考</param>
        /// <param name="pFo_Param">P(入力)    Common.FO_Parameter  検索条件情報</param>
        /// <returns>True:正常,False:異常</returns>
        public bool FavoriteDataWrite(ref string pKeyNo, string pName, string pBtnName, string pNote, Common.FO_Parameter pFo_Param)
        {
            // Adds or rewrites a favorite and its search conditions. A blank or zero key is
            // replaced by the lowest free number, and the result is decided mostly by ErrCode
            // checks after each step.
            long intKeyNo = 0;
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";

            try
            {
                //変数の初期化
                AnalyzeUmaAppTable.APP_FAVORITE stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                //入力されたﾊﾟﾗﾒｰﾀのｷｰ番号からキーの取得を行う
                if (pKeyNo.Trim() != "")
                {
                    // A non-blank pKeyNo must parse as a long, or FormatException is thrown. "0"
                    // or "00" are treated like blank and also lead to a new number.
                    intKeyNo = long.Parse((pKeyNo));
                }

                //ｷｰが０の場合の処理
                if (intKeyNo.Equals(0))
                {
                    //検索条件NOを採番する
                    intKeyNo = GetAddFavoriteKeyNo();
                }

                // Reads the status left by the latest library call. After GetAddFavoriteKeyNo that
                // is its final select. When the caller supplied a key, no call has been made here
                // yet, so the status from the caller's previous operation decides whether anything
                // is written.
                switch (briraRenApp.ErrCode)
                {
                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        //ｷｰ番号が100以上の場合は登録しない
                        if (intKeyNo >= 100)
                        {
                            // Keys of 100 or more are refused, and the computed number is returned
                            // in pKeyNo. Example: keys 1 to 99 all in use makes
                            // GetAddFavoriteKeyNo return 100, so pKeyNo becomes "100", nothing is
                            // written and the result is false.
                            pKeyNo = intKeyNo.ToString();
                            return false;
                        }

                        //分析ＵＭＡお気に入りﾃﾞｰﾀ作成
                        stcData.Initialize();
                        // The "00" format pads the key to two digits, so 3 is stored as "03".
                        // Priority is written empty, which GetFavoriteMenuButtonData later ranks
                        // as 99.
                        stcData.KeyNo = intKeyNo.ToString("00");        //ｷｰ番号
                        stcData.Name = pName.Trim();                        //名称
                        stcData.ButtonName = pBtnName.Trim();               //ﾎﾞﾀﾝ名
                        stcData.Remarks = pNote.Trim();                    //備考
                        stcData.Priority = "";                              //優先表示順
                        stcData.GetWriteData(ref wkstrDt);
                        wkvntData = wkstrDt;

                        //ﾃﾞｰﾀ書込み
                        blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_FAVORITE, ref wkvntData, true);
                        if (blnRes == false)
                        {
                            //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                            Common.LM.ErrLog("データの書き込みに失敗");
                            Common.LM.ErrLog(wkstrDt);
                            return false;
                        }

                        //分析ＵＭＡ検索条件データを作成する
                        pFo_Param.FO_KeyNo = intKeyNo.ToString();
                        Common.AppUma.FO_SEARCHCONDITIONSDataWrite(pFo_Param);

                        // Once both writes are done, NO_ERR or DATA_NOT_FOUND gives true, the
                        // value held in blnRes; any other status gives false even though the
                        // favorite row is already written.
                        switch (briraRenApp.ErrCode) {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                return blnRes;
                            default:
                                return false;
                        }

                    default:
                        return false;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りｷｰ番号取得
        /// 最終ｷｰ番号の次の番号を返す
        /// </summary>
        /// <returns>お気に入り番号</returns>
        private long GetFavoriteKeyNo()
        {
            // Returns one past the last key. It selects with an empty KeyNo, COMP_LEQ and
            // READ_LAST. Example: a last record "07" gives 8, and a last record with a blank KeyNo
            // counts as 0 and gives 1. Any failed select also gives 1. Unlike GetAddFavoriteKeyNo,
            // it never reuses a gap.
            long lngKeyNo = 0;
            bool blnRes = false;
            object wkvntData = "";

            //お気に入りﾃｰﾌﾞﾙから該当ﾃﾞｰﾀを取得
            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                stcIndex.Initialize();
                stcIndex.KeyNo = "";
                stcIndex.SetIndex();

                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                      (ushort)0,
                                                      stcIndex.stcIndexInfo,
                                                      ref wkvntData,
                                                      BriraRen.BriraRen.COMPPARE.COMP_LEQ,
                                                      BriraRen.BriraRen.READMODE.READ_LAST);

                //最終キー番号の取得
                if (blnRes == true)
                {
                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());
                    //ｷｰ番号
                    if (stcData.KeyNo.Trim() != "")
                    {
                        lngKeyNo = long.Parse(stcData.KeyNo);
                    }

                    //採番
                    lngKeyNo = lngKeyNo + 1;
                }
                else
                {
                    //初めてﾃﾞｰﾀを登録することになる
                    //先頭番号
                    lngKeyNo = 1;
                }

                return lngKeyNo;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// 優先表示順の次の番号を取得する
        /// </summary>
        /// <returns>優先表示順</returns>
        private long GetFavoritePriority()
        {
            long lngPriority = 0;
            bool blnRes = false;
            object wkvntData = "";
            long lngConvData = -1; //優先表示順に-1はあり得ないので、最大値の判定に使う

            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                BriraRen.BriraRen.READMODE wkOdr =  BriraRen.BriraRen.READMODE.READ_FIRST;

                stcIndex.Initialize();
                stcIndex.KeyNo = "";
                stcIndex.SetIndex();

                // Walks every favorite from an empty key with COMP_GEQ. The read mode switches to
                // READ_NEXT right after each call, so only the first pass seeks. The loop ends at
                // the first failed select, whatever its status.
                while(true)
                {
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                            (ushort)0,
                                                            stcIndex.stcIndexInfo,
                                                            ref wkvntData,
                                                            BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                            wkOdr);
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;

                    if (blnRes == false)
                    {
                        break;
                    }

                    lngPriority = 0;

                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    // Empty or non-numeric priorities are skipped, and the largest number seen is
                    // kept in lngConvData. Example: priorities "3", "", "5" give a maximum of 5
                    // and a result of 6. With no numeric priority the -1 sentinel stays and the
                    // result is 1.
                    if (long.TryParse(stcData.Priority, out lngPriority))
                    {
                        if (lngConvData < lngPriority)
                        {
                            //変換したものがより大きい場合は保存する
                            lngConvData = lngPriority;
                        }
                    }
                } //while

                //戻り値の編集
                if (lngConvData == -1)
                {
                    lngPriority = 1;
                }
                else
                {
                    lngPriority = lngConvData + 1;
                }

                return lngPriority;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾒﾆｭｰﾎﾞﾀﾝﾃﾞｰﾀ取得(0件以上)
        /// </summary>
        /// <param name="MenuString">P(出力)  string() お気に入りﾒﾆｭｰﾎﾞﾀﾝ名称</param>
        /// <param name="FavoriteKeyNo">P(出力)  string() ｷｰ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GetFavoriteMenuButtonData(ref string[] MenuString, ref string[] FavoriteKeyNo)
        {
            bool blnRes = false;
            object wkvntData = "";

            // Four slots hold the combined ranking values of the best four favorites. int.MaxValue
            // marks an empty slot, so any real value is smaller and takes its place.
            int[] wkPriority = new int[4];
            int intPriTemp = 0;
            string wkMenutem;
            string wkFavKey;
            int intmin = 0;

            //ﾒﾆｭｰﾎﾞﾀﾝﾃﾞｰﾀ初期化
            MenuString = new string[] { "", "", "", "" };
            FavoriteKeyNo = new string[] { "", "", "", "" };
            wkPriority[0] = int.MaxValue;
            wkPriority[1] = int.MaxValue;
            wkPriority[2] = int.MaxValue;
            wkPriority[3] = int.MaxValue;

            try
            {

                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                stcIndex.Initialize();
                // The scan starts at KeyNo "0" with COMP_GEQ and walks the favorites in key order.
                stcIndex.KeyNo = "0";
                stcIndex.SetIndex();

                while (true)
                {
                    //分析ＵＭＡお気に入りﾃﾞｰﾀの参照
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                            (ushort)0,
                                                            stcIndex.stcIndexInfo,
                                                            ref wkvntData,
                                                            BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                            wkOdr);

                    if (blnRes == false)
                    {
                        BriraRen.BriraRen.ERR_STATUS wkAmsstus = briraRenApp.ErrCode;
                        switch (wkAmsstus)
                        {
                            // Reaching the end of the data counts as a normal finish. Any other
                            // status returns false, and the arrays are left partly filled.
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                //ﾃﾞｰﾀがありません
                                //処理を抜けます
                                blnRes = true;
                                break;

                            default:
                                //その他ｴﾗｰ
                                return false;
                        }
                        // This break leaves the while loop. The break inside the switch above only
                        // leaves the switch.
                        break;
                    }

                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //保持している優先順位の中で最大値の保持場所を調べる
                    intmin = 0;

                    // Finds the slot with the largest value, the one a better record would
                    // replace. The nested loops finish with intmin at the first slot holding the
                    // maximum. Example: [205, 310, Max, Max] gives 2.
                    for (int intLoopBh = 0; intLoopBh < wkPriority.Length; intLoopBh++)
                    { 
                        intPriTemp = wkPriority[intmin];

                        //優先順位をチェックして、保持内容に最大値があれば、保持場所を記録する
                        for (int intLoopBh2 = intLoopBh + 1; intLoopBh2 < wkPriority.Length; intLoopBh2++)
                        {
                            if (intPriTemp < wkPriority[intLoopBh2])
                            {
                                intmin = intLoopBh2;
                                intPriTemp = wkPriority[intLoopBh2];
                            }
                        }
                    }

                    //優先表示順が数値でない場合
                    if (int.TryParse(stcData.Priority, out intPriTemp) == false)
                    {
                        stcData.Priority = "99";
                    }

                    //優先表示順とｷｰ番号を連結した値で比較する
                    if (int.TryParse(string.Concat(stcData.Priority.Trim(), stcData.KeyNo), out intPriTemp) == false)
                    {
                        stcData.Priority = string.Concat("99", stcData.KeyNo);
                        intPriTemp = Common.CIntEx(stcData.Priority);
                    }

                    // A record replaces the worst kept entry only if its value is strictly
                    // smaller, so among equal values the one read first stays. With five
                    // favorites, the one with the largest combined value is left out.
                    if ((wkPriority[intmin]) > intPriTemp)
                    {
                        //保存
                        MenuString[intmin] = stcData.ButtonName.Trim();
                        FavoriteKeyNo[intmin] = stcData.KeyNo.Trim();
                        //保持していた最大値を取得した値で置き換える
                        wkPriority[intmin] = intPriTemp;
                    }

                    //2件目以降はSeekを使わない
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;
                } //while

                //優先順位順に並べ替える
                for (int intLoopBh = 0; intLoopBh < wkPriority.Length; intLoopBh++)
                {
                    intPriTemp = wkPriority[intLoopBh];
                    wkMenutem = MenuString[intLoopBh];
                    wkFavKey = FavoriteKeyNo[intLoopBh];
                    for (int intLoopBh2 = intLoopBh + 1; intLoopBh2 < wkPriority.Length; intLoopBh2++)
                    {
                        //優先順位をチェックして、保持内容に最大値があれば、正しい順番に値を入れ替える
                        if (intPriTemp > wkPriority[intLoopBh2])
                        {
                            wkPriority[intLoopBh] = wkPriority[intLoopBh2];
                            MenuString[intLoopBh] = MenuString[intLoopBh2];
                            FavoriteKeyNo[intLoopBh] = FavoriteKeyNo[intLoopBh2];
                            wkPriority[intLoopBh2] = intPriTemp;
                            MenuString[intLoopBh2] = wkMenutem;
                            FavoriteKeyNo[intLoopBh2] = wkFavKey;
                            intPriTemp = wkPriority[intLoopBh];
                            wkMenutem = MenuString[intLoopBh];
                            wkFavKey = FavoriteKeyNo[intLoopBh];
                        }
                    }
                }

                // The arrays now hold up to four button names and keys, best-ranked first.
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾃﾞｰﾀ取得
        /// </summary>
        /// <param name="TempData">P(出力)  list<APP_FAVORITE> お気に入りﾃﾞｰﾀ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GetFavoriteData(ref List<AnalyzeUmaAppTable.APP_FAVORITE> TempData)
        {
            // Returns the favorites after the first three, read in key order from "0". These are
            // counted by key, not by priority, so the skipped three need not match the ones
            // GetFavoriteMenuButtonData picks.
            bool blnRes = false;
            object wkvntData = "";
            int intLoopBh = 0;

            try
            {

                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                stcIndex.Initialize();
                stcIndex.KeyNo = "0";
                stcIndex.SetIndex();

                while (true)
                {
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                            (ushort)0,
                                                            stcIndex.stcIndexInfo,
                                                            ref wkvntData,
                                                            BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                            wkOdr);

                    //ﾃﾞｰﾀがなくなったら終了
                    if (blnRes == false)
                    {
                        // Any failed select ends the scan, whether it is end of data or a real
                        // error. The method still returns true.
                        break;
                    }

                    //4件目以降を取得する
                    if (intLoopBh >= 3)
                    {
                        //構造体に編集する
                        stcData.SetDataB(wkvntData.ToString());

                        //リストに保存する
                        if (TempData == null)
                        {
                            // The list is created only when a fourth record exists, so with three
                            // or fewer favorites a null argument comes back null. A list passed in
                            // is added to, not cleared.
                            TempData = new List<AnalyzeUmaAppTable.APP_FAVORITE>();
                        }
                        TempData.Add(stcData);
                    }

                    // Counts every record read, including skipped ones, so the fourth and later
                    // favorites in key order pass the check above.
                    intLoopBh++;
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;
                } //while

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 分析ＵＭＡ検索条件データ作成メソッド
        /// </summary>
        /// <param name="fo_param">P(入力)    Common.FO_Parameter　分析ＵＭＡの検索条件情報</param>
        /// <returns>True:正常,False:異常</returns>
        public bool FO_SEARCHCONDITIONSDataWrite(Common.FO_Parameter fo_param)
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";
            int intMeisaiNo = 0;

            try
            {
                // Empty conditions return false before any library call, so ErrCode keeps the
                // previous status. FavoriteDataWrite reads that status right after calling this.
                if (fo_param.FO_SearchConditions.Count == 0)
                {
                    //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                    Common.LM.ErrLog("書込データなし");
                    Common.LM.ErrLog(wkstrDt);
                    return false;
                }

                //変数の初期化
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                // stcData1 receives records read back from the table, stcData2 is reused to build
                // each record written, and stcTmpData collects the shifted history entries,
                // growing by one element per record.
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcData1 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcData2 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[] stcTmpData = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[0];

                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                //該当する検索条件の1行目を探す
                stcIndex.Initialize();
                // The search starts in the request's category at KeyNo "01".
                stcIndex.KeyKbn = Common.CStrEx((int)fo_param.FO_KeyKbn, true);
                stcIndex.KeyNo = "01";
                stcIndex.SetIndex();

                int intData = 0;

                // Only the Operation category shifts its history. Other categories skip straight
                // to writing the new conditions.
                if (fo_param.FO_KeyKbn == Common.MenuKbn.Operation)
                {
                    //操作履歴は既存の履歴のｷｰ番号を1つずらして退避する
                    while (true)
                    {
                        blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                               (ushort)0,
                                                               stcIndex.stcIndexInfo,
                                                               ref wkvntData,
                                                               BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                               wkOdr
                                                               );

                        if (blnRes == true)
                        {
                            //構造体に編集する
                            stcData1.SetDataB(wkvntData.ToString());

                            if (stcData1.KeyNo.Trim() != "")
                            {
                                //3件目以降は保存しない
                                if (Common.CIntEx(stcData1.KeyNo) >= 3)
                                {
                                    // Copying stops at the first record whose key is 3 or more, so
                                    // that entry is lost. Example: existing entries 01 and 02 are
                                    // kept as 02 and 03, and the old 03 is not copied, so it is
                                    // dropped.
                                    break;
                                }

                                //レコードを拡張する
                                System.Array.Resize(ref stcTmpData, intData + 1);

                                stcTmpData[intData].KeyKbn = stcData1.KeyKbn;
                                // Each copied row's key goes up by one and is padded to two
                                // digits, so "02" becomes "03". Detail number, condition id and
                                // value are carried over unchanged.
                                stcTmpData[intData].KeyNo = int.Parse(Common.CStrEx(Common.CIntEx(stcData1.KeyNo) + 1, true)).ToString("00");
                                stcTmpData[intData].KeyMeisaiNo = stcData1.KeyMeisaiNo;
                                stcTmpData[intData].JokenId = stcData1.JokenId;
                                stcTmpData[intData].JokenValue = stcData1.JokenValue;

                                intData++;
                            }
                        }
                        else
                        {
                            // End of data finishes the copy. Any other status returns false before
                            // anything has been deleted.
                            if (briraRenApp.ErrCode == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
                            {
                                //ﾃﾞｰﾀがありません
                                break;
                            }
                            //その他ｴﾗｰ
                            return false;
                        }

                        //2件目以降はSeekを使わない
                        wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;
                    }

                    //区分内の検索条件を削除する
                    stcIndex.Initialize();
                    // The index is reset to the category with an empty KeyNo for the delete loop
                    // that follows.
                    stcIndex.KeyKbn = Common.CStrEx((int)fo_param.FO_KeyKbn, true);
                    stcIndex.KeyNo = "";
                    stcIndex.SetIndex();

                    while (true)
                    {
                        // Each pass seeks the first match again with COMP_EQU and READ_FIRST and
                        // then deletes it. The loop ends when the select reports DATA_NOT_FOUND,
                        // and any other status returns false. It relies on each deleted record no
                        // longer being found by the next select.
                        blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                               (ushort)0,
                                               stcIndex.stcIndexInfo,
                                               ref wkvntData,
                                               BriraRen.BriraRen.COMPPARE.COMP_EQU,
                                               BriraRen.BriraRen.READMODE.READ_FIRST
                                               );

                        if (blnRes == false)
                        {
                            if (briraRenApp.ErrCode == BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND)
                            {
                                //ﾃﾞｰﾀがありません
                                break;
                            }
                            //その他ｴﾗｰ
                            return false;
                        }

                        blnRes = briraRenApp.DataDelete("APP_FO_SEARCHCONDITIONS");
                    }
                }

                // The condition keys are sorted so that detail numbers follow key order. Example:
                // {7:"a", 3:"b"} gives key 3 detail "01" and key 7 detail "02". foreach casts each
                // key to int, so every key must be an int.
                ArrayList arrKeyid = new ArrayList(fo_param.FO_SearchConditions.Keys);
                arrKeyid.Sort();

                //条件の書き込みを行う
                intMeisaiNo = 0;
                foreach (int intKey in arrKeyid)
                {
                    //登録明細番号の採番
                    intMeisaiNo++;

                    //分析ＵＭＡ検索条件テーブルの作成
                    stcData2.Initialize();
                    // FO_KeyNo is parsed and padded, so "3" becomes "03". A non-numeric FO_KeyNo
                    // throws FormatException.
                    stcData2.KeyNo = int.Parse(fo_param.FO_KeyNo).ToString("00");
                    stcData2.KeyKbn = Common.CStrEx((int)fo_param.FO_KeyKbn, true);
                    stcData2.KeyMeisaiNo = int.Parse(Common.CStrEx(intMeisaiNo, true)).ToString("00");
                    // The condition id is padded on the left with '0' to at least two characters.
                    // A one-character form such as 3 becomes "03", and longer forms are left as
                    // they are.
                    stcData2.JokenId = Common.CStrEx(intKey, true).PadLeft(2, '0');
                    stcData2.JokenValue = Common.CStrEx(fo_param.FO_SearchConditions[intKey], true);
                    stcData2.GetWriteData(ref wkstrDt);
                    wkvntData = wkstrDt;

                    blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                ref wkvntData,
                                                true
                                                );

                    if (blnRes == false)
                    {
                        // GfnDbErrorCheck is called only so that an error status reaches ErrLog,
                        // and its result is not used. Rows written before the failure stay stored,
                        // and for Operation the old history has already been deleted at this
                        // point.
                        GfnDbErrorCheck();

                        //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                        Common.LM.ErrLog("データの書き込みに失敗");
                        Common.LM.ErrLog(wkstrDt);
                        return false;
                    }
                } //for

                // The saved history is written after the new conditions, under the shifted keys.
                // Its key and detail number are padded to two digits again before writing.
                if (fo_param.FO_KeyKbn == Common.MenuKbn.Operation)
                {
                    //退避した操作履歴の書き込み
                    foreach (AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS item in stcTmpData)
                    {
                        //分析ＵＭＡ検索条件テーブルの作成
                        stcData2.Initialize();
                        stcData2.KeyNo = int.Parse(item.KeyNo).ToString("00");
                        stcData2.KeyKbn = item.KeyKbn;
                        stcData2.KeyMeisaiNo = int.Parse((item.KeyMeisaiNo)).ToString("00");
                        stcData2.JokenId = item.JokenId;
                        stcData2.JokenValue = item.JokenValue;
                        stcData2.GetWriteData(ref wkstrDt);
                        wkvntData = wkstrDt;

                        blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                            ref wkvntData,
                            true);

                        if (blnRes == false)
                        {
                            GfnDbErrorCheck();

                            //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                            Common.LM.ErrLog("データの書き込みに失敗");
                            Common.LM.ErrLog(wkstrDt);
                            return false;
                        }
                    } 
                } //if
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 分析ＵＭＡ検索条件データ取得メソッド
        /// </summary>
        /// <param name="KeyKbn">P(入力)    string 区分ｷｰ</param>
        /// <param name="KeyNo">P(入力)    string   お気に入りｷｰ</param>
        /// <returns>分析ＵＭＡ検索条件データ配列</returns>
        public AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[] GetFO_SEARCHCONDITIONSData(string KeyKbn, string KeyNo)
        {
            bool blnRes = false;
            object wkvntData = "";

            //検索条件ﾃｰﾌﾞﾙから該当ﾃﾞｰﾀを取得
            try
            {

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcDataTmp;
                stcDataTmp = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[] stcData1;
                stcData1 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[0];

                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;
                stcIndex.Initialize();
                // The scan starts at the given category and key with COMP_GEQ and collects rows
                // until the key changes.
                stcIndex.KeyKbn = KeyKbn;
                stcIndex.KeyNo = KeyNo;
                stcIndex.SetIndex();

                int intData = 0;

                while (true)
                {
                    //分析ＵＭＡ検索条件ﾃｰﾌﾞﾙの参照
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                        (ushort)0,
                                                        stcIndex.stcIndexInfo,
                                                        ref wkvntData,
                                                        BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                        wkOdr);

                    //ﾃﾞｰﾀがなくなったら終了
                    if (blnRes == false)
                    {
                        // Any failed select ends the loop. The loop also stops at the first record
                        // whose trimmed KeyNo differs from the argument. This is an exact string
                        // comparison, so KeyNo must be in stored form: "01" matches, while "1"
                        // stops at the first record.
                        break;
                    }

                    //構造体に編集する
                    stcDataTmp.SetDataB(wkvntData.ToString());

                    //ｷｰ情報のﾁｪｯｸ
                    if (stcDataTmp.KeyNo.Trim() != KeyNo)
                    {
                        //処理を抜けます
                        break;
                    }

                    //レコードを拡張する
                    System.Array.Resize(ref stcData1, intData + 1);

                    //情報をデータに保存
                    stcData1[intData].KeyKbn = stcDataTmp.KeyKbn;
                    stcData1[intData].KeyNo = int.Parse(Common.CStrEx(Common.CIntEx(stcDataTmp.KeyNo) + 1, true)).ToString("00");
                    // The detail number is parsed and padded to two digits again, so a stored "1"
                    // would come back as "01".
                    stcData1[intData].KeyMeisaiNo = int.Parse(stcDataTmp.KeyMeisaiNo).ToString("00");
                    stcData1[intData].JokenId = stcDataTmp.JokenId;
                    stcData1[intData].JokenValue = stcDataTmp.JokenValue;
                    //2件目以降はSeekを使わない
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;

                    intData++;

                } //while

                // If nothing matches, the result is an array with zero elements, never null.
                return stcData1;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 分析ＵＭＡ検索条件ﾃﾞｰﾀのお気に入りｷｰ採番処理
        /// </summary>
        /// <param name="KeyKbn">P(入力)    string 区分ｷｰ</param>
        /// <returns>お気に入り番号</returns>
        private long GetFO_SEARCHCONDITIONSKeyNo(string KeyKbn)
        {
            // Like GetFavoriteKeyNo but for the search-condition table within one category. It
            // selects with COMP_LEQ and READ_LAST and returns that record's KeyNo plus one. A
            // blank key counts as 0, and a failed select gives 1.
            long lngKeyNo = 0;
            bool blnRes = false;
            object wkvntData = "";

            try
            {
                //変数の初期化
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcData1;
                stcData1 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();

                stcIndex.Initialize();
                stcIndex.KeyKbn = KeyKbn;
                stcIndex.KeyNo = "";
                stcIndex.SetIndex();

                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                        (ushort)0,
                                                        stcIndex.stcIndexInfo,
                                                        ref wkvntData,
                                                        BriraRen.BriraRen.COMPPARE.COMP_LEQ,
                                                        BriraRen.BriraRen.READMODE.READ_LAST);

                //最終キー番号の取得
                if (blnRes == true)
                {
                    //構造体に編集する
                    stcData1.SetDataB(wkvntData.ToString());

                    //ｷｰ番号
                    if (stcData1.KeyNo.Trim() != "")
                    {
                        lngKeyNo =long.Parse(stcData1.KeyNo);
                    }

                    //採番
                    lngKeyNo = lngKeyNo + 1;
                }
                else
                {
                    //初めてﾃﾞｰﾀを登録することになる
                    //先頭番号
                    lngKeyNo = 1;
                }

                return lngKeyNo;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 操作履歴番号取得
        /// </summary>
        /// <param name="MenuString">P(出力)  string() お気に入りﾒﾆｭｰﾎﾞﾀﾝ名称</param>
        /// <param name="OperationKeyNo">P(出力)  string() ｷｰ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GetOperationMenuButtonData(ref string[] MenuString, ref string[] OperationKeyNo)
        {
            bool blnRes = false;
            object wkvntData = "";

            int intLoopBh = 0;
            bool blnChkFlg = false;

            //ﾒﾆｭｰﾎﾞﾀﾝﾃﾞｰﾀ初期化
            MenuString = new string[3] { "", "", "" };
            OperationKeyNo = new string[3] { "", "", "" };

            try
            {
                //変数の初期化
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0 stcIndex0;
                stcIndex0 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcData;
                stcData = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();

                //読込モードの初期化
                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                blnChkFlg = false;

                //操作履歴の区分で検索条件を検索する
                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex0.Initialize();
                // Scans category "2" from an empty key and detail number with COMP_GEQ.
                stcIndex0.KeyKbn = "2";
                stcIndex0.KeyNo = "";
                stcIndex0.KeyMeisaiNo = "";
                stcIndex0.SetIndex();

                while (true)
                {
                    //分析ＵＭＡ検索条件テーブルの参照
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                        (ushort)0,
                                                        stcIndex0.stcIndexInfo,
                                                        ref wkvntData,
                                                        BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                        wkOdr);

                    if (blnRes == false)
                    {
                        //ｴﾗｰ"登録されていません"以外はｴﾗｰ処理としてfalse
                        BriraRen.BriraRen.ERR_STATUS wkAmsstus = briraRenApp.ErrCode;

                        switch (wkAmsstus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                //ﾃﾞｰﾀがありません
                                //処理を抜けます
                                blnRes = true;
                                break;

                            default:
                                //その他ｴﾗｰ
                                return false;
                        }
                        // Leaves the while loop. DATA_NOT_FOUND counts as a normal end, and any
                        // other status returns false.
                        break;
                    }

                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //区分が異なる場合は終了する
                    if (stcData.KeyKbn.Equals("2") == false) {
                        // The first record outside category "2" ends the scan, because the GEQ
                        // walk continues into later categories.
                        break;
                    }
                    blnChkFlg = true;

                    //分析ＵＭＡ検索条件テーブルのキー番号が登録済みか調べる
                    for (int i = 0; i < OperationKeyNo.Length; i++) {
                        if (OperationKeyNo[i].Equals(stcData.KeyNo.Trim())) {
                            blnChkFlg = false;
                            break;
                        }
                    }
                    if (blnChkFlg.Equals(true)) {
                        // The button text is the fixed prefix followed by the trimmed key.
                        MenuString[intLoopBh] = "操作履歴" + stcData.KeyNo.Trim();
                        OperationKeyNo[intLoopBh] = stcData.KeyNo.Trim();
                        intLoopBh = intLoopBh + 1;
                    }

                    //抜ける条件
                    if (intLoopBh > 2)
                    {
                        // After three distinct keys the scan stops, so intLoopBh never passes 3
                        // and indexes stay within the arrays.
                        break;
                    }

                    //2件目以降はSeekを使わない
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　/JRA-VANﾃﾞｰﾀﾍﾞｰｽﾌｫﾙﾀﾞを取得する
        /// </summary>
        /// <param name="PstrJraVanFolder">P(出力)  string 格納ﾌｫﾙﾀﾞ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnGetConfigJRAVANDataFolder(ref string PstrJraVanFolder)
        {
            bool blnRes = false;
            object wkvntData = "";

            //戻り値初期化
            PstrJraVanFolder = "";

            //環境設定ﾃｰﾌﾞﾙから該当ﾃﾞｰﾀを取得
            try
            {

                AnalyzeUmaAppTable.APP_CONFIG_INDEX_0 stcIndex0;
                stcIndex0 = new AnalyzeUmaAppTable.APP_CONFIG_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_CONFIG stcData;
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex0.Initialize();
                // This Program/Section/ConfigKey triple has to match the one written in
                // GfnSetConfigJRAVANDataFolder for the saved folder to be found.
                stcIndex0.Program = "環境設定";
                stcIndex0.Section = "JRA-VAN用データベース";
                stcIndex0.ConfigKey = "格納フォルダ";
                stcIndex0.SetIndex();

                //データの取得
                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_CONFIG,
                                                    (ushort)0,
                                                    stcIndex0.stcIndexInfo,
                                                    ref wkvntData,
                                                    BriraRen.BriraRen.COMPPARE.COMP_EQU,
                                                    BriraRen.BriraRen.READMODE.READ_FIRST);

                if (blnRes == true)
                {
                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //戻り値の作成
                    PstrJraVanFolder = stcData.ConfigValue.Trim();
                }
                else
                {
                    //ｴﾗｰﾁｪｯｸ
                    if (GfnDbErrorCheck() == false)
                    {
                        //ｴﾗｰ終了
                        return false;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　/JRA-VANﾃﾞｰﾀﾍﾞｰｽﾌｫﾙﾀﾞを保存する
        /// </summary>
        /// <param name="PstrJraVanFolder">P(入力)  string 格納ﾌｫﾙﾀﾞ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnSetConfigJRAVANDataFolder(string PstrJraVanFolder)
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";

            try
            {
                //各変数初期化
                AnalyzeUmaAppTable.APP_CONFIG stcData;
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                //各ﾊﾟﾗﾒｰﾀ判定
                stcData.Initialize();
                // Uses the same triple as the getter. The folder is stored untrimmed, and the
                // getter trims it when reading it back.
                stcData.Program = "環境設定";
                stcData.Section = "JRA-VAN用データベース";
                stcData.ConfigKey = "格納フォルダ";
                stcData.ConfigValue = PstrJraVanFolder;
                stcData.GetWriteData(ref wkstrDt);
                wkvntData = wkstrDt;

                //ﾃﾞｰﾀ書込み
                blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_CONFIG,
                                                ref wkvntData,
                                                true);

                if (blnRes == false)
                {
                    //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                    Common.LM.ErrLog("データの書き込みに失敗");
                    Common.LM.ErrLog(wkstrDt);
                    return false;
                }


                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　分析結果画像ﾌｧｲﾙ出力形式を保存する
        /// </summary>
        /// <param name="pGazouOutKbn">P(入力)  AmsPrint.AmsPrint.PRINT_MODE 出力形式</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnSetConfigGazoKbn(AmsPrint.AmsPrint.PRINT_MODE pGazouOutKbn)
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";

            try
            {
                //各変数初期化
                AnalyzeUmaAppTable.APP_CONFIG stcData;
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                //各ﾊﾟﾗﾒｰﾀ判定
                stcData.Initialize();
                stcData.Program = "環境設定";
                stcData.Section = "分析結果出力";
                stcData.ConfigKey = "画像ファイル出力形式";
                // Print modes are stored as "1" for BMP, "2" for JPG and "3" for PNG. Any other
                // mode is also stored as "3", so it reads back as PNG.
                switch (pGazouOutKbn)
                {
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_BMP:
                        stcData.ConfigValue = "1";
                        break;
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_JPG:
                        stcData.ConfigValue = "2";
                        break;
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG:
                        stcData.ConfigValue = "3";
                        break;
                    default:
                        stcData.ConfigValue = "3";
                        break;
                }

                stcData.GetWriteData(ref wkstrDt);
                wkvntData = wkstrDt;

                //ﾃﾞｰﾀ書込み
                blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_CONFIG,
                                                ref wkvntData,
                                                true);

                if (blnRes == false)
                {
                    //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                    Common.LM.ErrLog("データの書き込みに失敗");
                    Common.LM.ErrLog(wkstrDt);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　分析結果画像ﾌｧｲﾙ出力形式を取得する
        /// </summary>
        /// <param name="pGazouOutKbn">P(出力)  AmsPrint.AmsPrint.PRINT_MODE 出力形式</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnGetConfigGazoKbn(ref AmsPrint.AmsPrint.PRINT_MODE pGazouOutKbn)
        {
            bool blnRes = false;
            object wkvntData = "";

            try
            {
                AnalyzeUmaAppTable.APP_CONFIG_INDEX_0 stcIndex0 = new AnalyzeUmaAppTable.APP_CONFIG_INDEX_0();
                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();
                AnalyzeUmaAppTable.APP_CONFIG stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex0.Initialize();
                stcIndex0.Program = "環境設定";
                stcIndex0.Section = "分析結果出力";
                stcIndex0.ConfigKey = "画像ファイル出力形式";
                stcIndex0.SetIndex();

                //ﾃﾞｰﾀの取得
                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_CONFIG,
                                                    (ushort)0,
                                                    stcIndex0.stcIndexInfo,
                                                    ref wkvntData,
                                                    BriraRen.BriraRen.COMPPARE.COMP_EQU,
                                                    BriraRen.BriraRen.READMODE.READ_FIRST);

                if (blnRes == true)
                {
                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //戻り値の作成（保存値は出力形式の設定と同じ）
                    switch (stcData.ConfigValue.Trim())
                    {
                        case "1":
                            pGazouOutKbn = AmsPrint.AmsPrint.PRINT_MODE.FILE_BMP;
                            break;
                        case "2":
                            pGazouOutKbn = AmsPrint.AmsPrint.PRINT_MODE.FILE_JPG;
                            break;
                        default:
                            pGazouOutKbn = AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG;
                            break;
                    }
                }
                else
                {
                    //ｴﾗｰﾁｪｯｸ
                    if (GfnDbErrorCheck() == false)
                    {
                        //ｴﾗｰ終了
                        return false;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 環境設定用　分析結果/画像ﾌｧｲﾙ出力先ﾌｫﾙﾀﾞを取得する
        /// </summary>
        /// <param name="pGazouOutFolder">P(出力)  string 出力先ﾌｫﾙﾀﾞ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnGetConfigGazouFolder(ref string pGazouOutFolder)
        {
            bool blnRes = false;
            object wkvntData = "";

            //戻り値初期化
            pGazouOutFolder = "";

            //環境設定ﾃｰﾌﾞﾙから該当ﾃﾞｰﾀを取得
            try
            {
                AnalyzeUmaAppTable.APP_CONFIG_INDEX_0 stcIndex0;
                stcIndex0 = new AnalyzeUmaAppTable.APP_CONFIG_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_CONFIG stcData;
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex0.Initialize();
                stcIndex0.Program = "環境設定";
                stcIndex0.Section = "分析結果出力";
                // Shares Program and Section with the image format entry and differs only in
                // ConfigKey.
                stcIndex0.ConfigKey= "画像ファイル出力フォルダ";
                stcIndex0.SetIndex();

                //ﾃﾞｰﾀの取得
                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_CONFIG,
                                                    (ushort)0,
                                                    stcIndex0.stcIndexInfo,
                                                    ref wkvntData,
                                                    BriraRen.BriraRen.COMPPARE.COMP_EQU,
                                                    BriraRen.BriraRen.READMODE.READ_FIRST);

                if (blnRes == true)
                {
                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //戻り値の作成
                    pGazouOutFolder = stcData.ConfigValue.Trim();
                }
                else
                {
                    //ｴﾗｰﾁｪｯｸ
                    if (GfnDbErrorCheck() == false)
                    {
                        //ｴﾗｰ終了
                        return false;
                    }
                    // Repeats the reset done at the start so that a missing entry always returns
                    // "".
                    pGazouOutFolder = "";
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// 環境設定用　分析結果/画像ﾌｧｲﾙ出力先ﾌｫﾙﾀﾞを保存する
        /// </summary>
        /// <param name="pGazouOutFolder">P(入力)  string 出力先ﾌｫﾙﾀﾞ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GfnSetConfigGazouFolder(string pGazouOutFolder)
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";

            try
            {
                //各変数初期化
                AnalyzeUmaAppTable.APP_CONFIG stcData;
                stcData = new AnalyzeUmaAppTable.APP_CONFIG();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                stcData.Initialize();
                stcData.Program = "環境設定";
                stcData.Section = "分析結果出力";
                stcData.ConfigKey = "画像ファイル出力フォルダ";
                // The folder is stored exactly as given. The getter trims it when reading.
                stcData.ConfigValue = pGazouOutFolder;
                stcData.GetWriteData(ref wkstrDt);
                wkvntData = wkstrDt;

                //ﾃﾞｰﾀ書込み
                blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_CONFIG,
                                                ref wkvntData,
                                                true);

                if (blnRes == false)
                {
                    //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                    Common.LM.ErrLog("データの書き込みに失敗");
                    Common.LM.ErrLog(wkstrDt);
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾃﾞｰﾀ取得(設定用)
        /// </summary>
        /// <param name="FavoriteData">P(出力)  list<APP_FAVORITE> お気に入りﾃﾞｰﾀ</param>
        /// <returns>True:正常,False:異常</returns>
        public bool GetFavoriteAllData(ref List<AnalyzeUmaAppTable.APP_FAVORITE> FavoriteData)
        {
            bool blnRes = false;
            object wkvntData = "";
            BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex0;
                stcIndex0 = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex0.Initialize();
                // Starts at KeyNo "0" with COMP_GRE, unlike the COMP_GEQ used by the other
                // favorite scans. Every later record is read, and any failed select ends the loop
                // with true.
                stcIndex0.KeyNo = "0";
                stcIndex0.SetIndex();

                while (true)
                {
                    //分析ＵＭＡお気に入りﾃﾞｰﾀの参照
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                        (ushort)0,
                                                        stcIndex0.stcIndexInfo,
                                                        ref wkvntData,
                                                        BriraRen.BriraRen.COMPPARE.COMP_GRE,
                                                        wkOdr);

                    if (blnRes == false)
                    {
                        break;
                    }

                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());

                    //戻り値の作成
                    if (FavoriteData == null) {
                        // The list is created only when a first record is found and is appended to
                        // otherwise, so an empty table leaves a null argument null.
                        FavoriteData = new List<AnalyzeUmaAppTable.APP_FAVORITE>();
                    }
                    FavoriteData.Add(stcData);
                        
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾃﾞｰﾀ書込み(設定用)
        /// </summary>
        /// <param name="pKeyNo">P(入力)  string ｷｰ番号</param>
        /// <param name="pName">P(入力)  string 名称</param>
        /// <param name="pBtnName">P(入力)  string ﾎﾞﾀﾝ名</param>
        /// <param name="pNote">P(入力)  string 備考</param>
        /// <param name="pPriority">P(入力)  int 優先表示順</param>
        /// <returns>True:正常,False:異常</returns>
        public bool FavoriteDataUpdWrite(string pKeyNo, string pName, string pBtnName, string pNote, int pPriority)
        {
            bool blnRes = false;
            string wkstrDt = "";
            object wkvntData = "";

            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                //分析ＵＭＡお気に入りﾃﾞｰﾀ作成
                stcData.Initialize();
                // The key is only trimmed, not padded to two digits as FavoriteDataWrite does, so
                // callers pass the form already stored.
                stcData.KeyNo = pKeyNo.Trim(); //ｷｰ番号
                stcData.Name = pName.Trim();
                stcData.ButtonName = pBtnName.Trim();
                stcData.Remarks = pNote.Trim();
                // Priority is stored as decimal text, which GetFavoriteMenuButtonData and
                // GetFavoritePriority parse for ranking.
                stcData.Priority = pPriority.ToString();
                stcData.GetWriteData(ref wkstrDt);
                wkvntData = wkstrDt;

                //ﾃﾞｰﾀ書込み
                blnRes = briraRenApp.DataWrite(stcTable.TBL_APP_FAVORITE,
                                                     ref wkvntData,
                                                     true);
                if (blnRes == false)
                {
                    // Called only to pass an error status to ErrLog. The method returns false
                    // whatever that check finds.
                    GfnDbErrorCheck();

                    //ﾃﾞﾊﾞｯｸﾞﾛｸﾞ
                    Common.LM.ErrLog("データの書き込みに失敗");
                    Common.LM.ErrLog(wkstrDt);
                    return false;
                }

                return blnRes;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りﾃﾞｰﾀ削除(設定用)
        /// </summary>
        /// <param name="pKeyNo">P(入力)  string ｷｰ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool DeleteFavoriteData(string pKeyNo)
        {
            bool blnRes = false;
            object wkvntData = "";
            BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                stcIndex.Initialize();
                // Looks up the favorite by its trimmed key with COMP_EQU. Nothing is deleted
                // unless that select succeeds.
                stcIndex.KeyNo = pKeyNo.Trim();
                stcIndex.SetIndex();

                //分析ＵＭＡお気に入りﾃﾞｰﾀの参照
                blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                    (ushort)0,
                                                    stcIndex.stcIndexInfo,
                                                    ref wkvntData,
                                                    BriraRen.BriraRen.COMPPARE.COMP_EQU,
                                                    wkOdr);

                if (blnRes == true)
                {
                    // The delete is issued right after the select found the key. Its search
                    // conditions are removed only if this delete succeeds.
                    blnRes = briraRenApp.DataDelete(stcTable.TBL_APP_FAVORITE);

                    if (blnRes == true)
                    {
                        // Conditions for the favorite are removed from category "1" with the same
                        // trimmed key. That method always returns true when no exception occurs,
                        // so the result here is decided by the favorite's select and delete.
                        blnRes = DeleteFavoriteFO_SEARCHCONDITIONSData("1", pKeyNo.Trim());
                    }
                }

                return blnRes;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入り検索条件ﾃﾞｰﾀ削除(設定用)
        /// </summary>
        /// <param name="pKeyKbn">P(入力)  string 区分ｷｰ</param>
        /// <param name="pKeyNo">P(入力)  string ｷｰ番号</param>
        /// <returns>True:正常,False:異常</returns>
        public bool DeleteFavoriteFO_SEARCHCONDITIONSData(string pKeyKbn, string pKeyNo)
        {
            bool blnRes = false;
            object wkvntData = "";

            try
            {
                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS stcData1;
                stcData1 = new AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS();
                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                //ｲﾝﾃﾞｯｸｽの設定
                stcIndex.Initialize();
                stcIndex.KeyKbn = pKeyKbn;
                stcIndex.KeyNo = pKeyNo;
                stcIndex.KeyMeisaiNo = "";
                stcIndex.SetIndex();

                // wkOdr never changes from READ_FIRST. Each pass therefore starts again from the
                // first record at or after the key, which after a deletion is the next remaining
                // one.
                while(true){
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FO_SEARCHCONDITIONS,
                                                        (ushort)0,
                                                        stcIndex.stcIndexInfo,
                                                        ref wkvntData,
                                                        BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                        wkOdr);

                    //ﾃﾞｰﾀがなくなったら終了
                    if (blnRes == false)
                    {
                        break;
                    }

                    //構造体に編集する
                    stcData1.SetDataB(wkvntData.ToString());

                    //ｷｰが異なる場合は終了する
                    if (stcData1.KeyKbn != pKeyKbn || stcData1.KeyNo != pKeyNo)
                    {
                        // The category and key are compared exactly without trimming, so the
                        // arguments must match the stored form. The first differing record ends
                        // the loop.
                        break;
                    }

                    //分析ＵＭＡ検索条件テーブルに削除発行する
                    blnRes = briraRenApp.DataDelete("APP_FO_SEARCHCONDITIONS");
                }

                // Returns true even when no record matched or a select failed for another reason.
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// お気に入りｷｰ番号取得
        /// 1から順に使われていない番号を探す
        /// </summary>
        /// <returns>お気に入り番号</returns>
        public long GetAddFavoriteKeyNo()
        {
            // Finds the lowest unused key, starting from 1. Records are read in key order, and the
            // candidate goes up while each key equals it. Example: keys 01, 02, 04 give 3,
            // returned as soon as 04 is read.
            long lngKeyNo = 1;
            long wwKeyNo = 0;
            bool blnRes = false;
            object wkvntData = "";

            try
            {
                AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0 stcIndex;
                stcIndex = new AnalyzeUmaAppTable.APP_FAVORITE_INDEX_0();

                AnalyzeUmaAppTable stcTable = new AnalyzeUmaAppTable();

                AnalyzeUmaAppTable.APP_FAVORITE stcData;
                stcData = new AnalyzeUmaAppTable.APP_FAVORITE();

                BriraRen.BriraRen.READMODE wkOdr = BriraRen.BriraRen.READMODE.READ_FIRST;

                stcIndex.Initialize();
                stcIndex.KeyNo = "";
                stcIndex.SetIndex();

                while (true)
                {
                    //ｷｰ番号順にﾃﾞｰﾀを読む
                    blnRes = briraRenApp.DataSelect(stcTable.TBL_APP_FAVORITE,
                                                          (ushort)0,
                                                          stcIndex.stcIndexInfo,
                                                          ref wkvntData,
                                                          BriraRen.BriraRen.COMPPARE.COMP_GEQ,
                                                          wkOdr);
                    wkOdr = BriraRen.BriraRen.READMODE.READ_NEXT;

                    if (blnRes == false)
                    {
                        break;
                    }

                    //数値に
                    wwKeyNo = 0;

                    //構造体に編集する
                    stcData.SetDataB(wkvntData.ToString());
                    //ｷｰ番号
                    if (stcData.KeyNo.Trim() != "")
                    {
                        // A blank KeyNo counts as 0. It never equals the candidate, so it returns
                        // the current candidate at once.
                        wwKeyNo = long.Parse(stcData.KeyNo);
                    }


                    if (wwKeyNo == lngKeyNo)
                    {
                        //使用済みの番号なので次の番号を調べる
                        lngKeyNo = lngKeyNo + 1;
                    }
                    else
                    {
                        //空き番号が見つかった
                        return lngKeyNo;
                    }
                }

                //ﾃﾞｰﾀを取得できない場合はｴﾗｰﾃﾞｰﾀを返す
                BriraRen.BriraRen.ERR_STATUS wkAmsstus = briraRenApp.ErrCode;
                // When the scan runs out of records, DATA_NOT_FOUND returns the next number: keys
                // 01, 02, 03 give 4, and an empty table gives 1. Any other status returns 0.
                switch (wkAmsstus)
                {
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        break;
                    default:
                        return 0;
                }
                return lngKeyNo;

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
