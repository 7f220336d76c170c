/*
 * Loads stored settings into shared Common fields at start-up and opens a ConfigSetWindow dialog
 * when Common.AppJRAVAN.JRA_VAN_DIRECTORY comes back empty. It also moves a folder tree from one
 * location to another. GfnGetConfigData resets three Common fields, calls GfnGetConfigDataSetting
 * to fill them, and ends the start-up with a message and SplashWindowForceCloseFlg when loading or
 * setup fails. GfnCopyDirectory needs SourceFolder and DestFolder to be set first; both start as
 * empty strings and have no getters.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;

namespace AnalyzeUma
{
    public class AnalyzeUmaConfigSet
    {
        #region プロパティー
        #region 変更前・変更後フォルダ（カレントフォルダコピー用）
        //変更前・変更後フォルダ（カレントフォルダコピー用）
        private string _SourceFolder = "";
        /// <summary>
        /// Write-only and read only by GfnCopyDirectory, so it has to be assigned before that
        /// method runs.
        /// </summary>
        public string SourceFolder
        {
            set
            {
                _SourceFolder = value;
            }
        }

        private string _DestFolder = "";
        public string DestFolder
        {
            set
            {
                _DestFolder = value;
            }
        }
        #endregion
        #endregion

        #region コンフィグデータ取得
        /// <summary>
        /// コンフィグデータを取得
        /// </summary>
        /// <returns>正常True/異常False</returns>
        /// <remarks></remarks>
        public bool GfnGetConfigData()
        {
            bool status = true;
            string wstrMsg;
            ConfigSetWindow winConfigSet = null;

            try
            {
                // Defaults are set first, so any field that GfnGetConfigDataSetting does not
                // overwrite keeps a known value. An empty directory here is what opens the setup
                // dialog below.
                Common.GazouOutKbn = AmsPrint.AmsPrint.PRINT_MODE.PRINTER;
                Common.GazouOutFolder = "";
                Common.AppJRAVAN.JRA_VAN_DIRECTORY = "";

                //コンフィグデータの取得
                if (GfnGetConfigDataSetting() != true)
                {
                    wstrMsg = "エラーが発生しました。プログラム起動できません。" + Environment.NewLine +
                                            "次回起動時に初期設定を行ってください。";
                    // Each exit of this method that ends the start-up follows the same pattern:
                    // raise SplashWindowForceCloseFlg, show the message, then return false.
                    Common.SplashWindowForceCloseFlg = true;
                    Common.LM.MsgBox(wstrMsg, MessageBoxImage.Error
                                            , MessageBoxButton.OK, "エラー");
                    return (false);
                }

                //JRAデータベースフォルダ未設定の場合
                if (Common.AppJRAVAN.JRA_VAN_DIRECTORY == "")
                {
                    //初期設定画面の表示
                    Common.SplashWindowVisibilityFlg = true;
                    // The dialog is modal, so the checks below see whatever it saved into
                    // Common.AppJRAVAN.JRA_VAN_DIRECTORY. A true Status is not enough: if the
                    // directory is still empty, the start-up also ends.
                    winConfigSet = new ConfigSetWindow(0);
                    winConfigSet.ShowDialog();
                    status = winConfigSet.Status;

                    if (winConfigSet.Status)
                    {
                        //初期設定が保存されていない場合
                        if (Common.AppJRAVAN.JRA_VAN_DIRECTORY == "")
                        {
                            wstrMsg = "初期設定の保存が行われません。" + Environment.NewLine +
                                                    "プログラムを終了します。";
                            Common.SplashWindowForceCloseFlg = true;
                            Common.LM.MsgBox(wstrMsg, MessageBoxImage.Information
                                                    , MessageBoxButton.OK, "情報");
                            return (false);
                        }
                    }
                    else
                    {
                        wstrMsg = "初期設定に失敗しました。" + Environment.NewLine +
                                                "プログラムを終了します。";
                        Common.SplashWindowForceCloseFlg = true;
                        Common.LM.MsgBox(wstrMsg, MessageBoxImage.Information
                                                , MessageBoxButton.OK, "情報");
                        return (false);
                    }
                    Common.SplashWindowVisibilityFlg = false;
                }
                return status;
            }
            catch (Exception exp)
            {
                throw exp;
            }
            finally
            {
                // Closes the dialog on every path, including the early returns and a rethrown
                // exception.
                if (winConfigSet != null)
                {
                    winConfigSet.Close();
                    winConfigSet = null;
                }
            }
        }
        #endregion

        #region コンフィグデータ設定
        /// <summary>
        /// コンフィグデータを取得（メモリに設定）
        /// </summary>
        /// <returns>正常True/異常False</returns>
        /// <remarks></remarks>
        public bool GfnGetConfigDataSetting()
        {
            bool status = false;
            string wstrGazouFolder = "";

            try
            {
                //画像出力区分の取得
                status = Common.AppUma.GfnGetConfigGazoKbn(ref Common.GazouOutKbn);
                // The three reads run in order, and the first one that fails ends the method. Each
                // writes straight into a Common field through ref, so earlier fields keep their
                // new values even when a later read fails.
                if (status != true)
                {
                    return (false);
                }

                status = Common.AppUma.GfnGetConfigGazouFolder(ref Common.GazouOutFolder);
                if (status != true)
                {
                    return (false);
                }

                //データ
                status = Common.AppUma.GfnGetConfigJRAVANDataFolder(ref wstrGazouFolder);
                // This is assigned before the status check, so a failed read still overwrites the
                // directory with whatever wstrGazouFolder holds, which starts as an empty string.
                Common.AppJRAVAN.JRA_VAN_DIRECTORY = wstrGazouFolder;
                if (status != true)
                {
                    return (false);
                }

                return (status);
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #region フォルダコピー処理
        /// <summary>
        /// カレントフォルダファイルステムカレントフォルダコピー処理
        /// </summary>
        /// <returns>正常True異常False</returns>
        /// <remarks></remarks>
        public bool GfnCopyDirectory()
        {
            bool status = false;
            string wstrSource;
            string wstrDest;
            string[] strSubDirs;
            string[] strFilePathes;

            try
            {
                wstrSource = _SourceFolder;
                wstrDest = _DestFolder;

                //コピー先のディレクトリがなければ作成する
                strSubDirs = Directory.GetDirectories(wstrSource, "*", SearchOption.AllDirectories);
                // Subdirectories are listed once, before anything is created or deleted, and the
                // same list drives the deletion below. Each one is mapped into the destination by
                // replacing the source path text; e.g. with source C:\a and destination C:\b,
                // C:\a\x\y becomes C:\b\x\y.
                foreach (string sCopyFolder in strSubDirs)
                {
                    Directory.CreateDirectory(sCopyFolder.Replace(wstrSource, wstrDest));
                }

                //コピー先のディレクトリがなければ作成する
                if (Directory.Exists(wstrDest) == false)
                {
                    Directory.CreateDirectory(wstrDest);
                }
                // Adds a trailing separator, which the deletion test below relies on when checking
                // whether a folder lies inside the destination.
                if (wstrDest.Substring(wstrDest.Length - 1, 1) != Path.DirectorySeparatorChar.ToString())
                {
                    wstrDest = wstrDest + Path.DirectorySeparatorChar;
                }

                //コピー元のディレクトリからファイルを取得
                strFilePathes = Directory.GetFiles(wstrSource, "*", SearchOption.AllDirectories);
                foreach (string sCopyFile in strFilePathes)
                {
                    //ファイルのコピー(上書き許可)
                    File.Copy(sCopyFile, sCopyFile.Replace(wstrSource, wstrDest), true);
                }

                // This is set once copying has finished and before anything is deleted; any
                // exception, including one from the deletion, is rethrown rather than returned as
                // false.
                status = true;

                //コピー元のディレクトリを削除
                foreach (string sCopyFolder in strSubDirs.Reverse())
                {
                    // A subdirectory is kept when the destination lies inside it or it lies inside
                    // the destination. E.g. with source C:\a and destination C:\a\x\, C:\a\x is
                    // kept, while a sibling C:\a\y is deleted with its contents.
                    if (!wstrDest.StartsWith(sCopyFolder + Path.DirectorySeparatorChar, StringComparison.Ordinal) && !(sCopyFolder + Path.DirectorySeparatorChar).StartsWith(wstrDest, StringComparison.Ordinal))
                    {
                        Directory.Delete(sCopyFolder, true);
                    }
                }
                //配下にディレクトリ名入ってる場合ディレクトリ削除を追加
                if ((wstrDest.IndexOf(wstrSource) == -1) && (wstrDest.IndexOf(wstrSource, StringComparison.Ordinal) == -1))
                {
                    // The source folder is removed only when its path text does not occur anywhere
                    // in the destination path, so copying into a folder beneath the source leaves
                    // the source in place.
                    Directory.Delete(wstrSource, true);
                }
                return status;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion
    }
}
