/*
 * Compares the version stored in the program's configuration with the file version of the running
 * assembly, and writes the file version back when any of major, minor or build differs. If the
 * read or the write fails, the method logs the failure, raises Common.SplashWindowForceCloseFlg,
 * shows an error box through MsgVersionUpError and returns false. Exceptions are rethrown.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Windows;

namespace AnalyzeUma
{
    public class AnalyzeUmaVersionUp
    {

        /// <summary>
        /// バージョンアップ処理
        /// </summary>
        /// <returns>正常True/異常False</returns>
        public bool GfnVersionUp()
        {
            //バージョン情報取得
            FileVersionInfo VerInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);

            // These start at 0 and are filled by GfnGetConfigDataVersionInfo. A value of -1 from
            // that call marks a part that was never stored.
            int m_VerMajorBfr = 0;            //変更前メジャーバージョン情報
            int m_VerMinorBfr = 0;            //変更前マイナーバージョン情報
            int m_VerBuildBfr = 0;            //変更前ビルドバージョン情報
            bool blnVersionNoUpdateWari = false;    //バージョン情報をアップデートが必要わり判定
            bool dbUpdateWariExec = false;    //DBバージョン情報をアップデート実施わり判定

            try
            {
                //ローカル情報からプログラムのバージョン情報を取得
                if (Common.AppUma.GfnGetConfigDataVersionInfo(ref m_VerMajorBfr, ref m_VerMinorBfr, ref m_VerBuildBfr) == false)
                {
                    //失敗の場合 エラーメッセージを表示
                    Common.LM.ErrLog("バージョン情報取得失敗");
                    Common.SplashWindowForceCloseFlg = true;
                    MsgVersionUpError();
                    return false;
                }

                //保存されている各バージョン情報とプログラムのバージョン情報を比較
                if (m_VerMajorBfr == -1 || m_VerMinorBfr == -1 || m_VerBuildBfr == -1)
                {
                    //バージョン情報が未取得（-1）の場合
                    //DBの初回アップデート判定
                    blnVersionNoUpdateWari = true;
                }
                else
                {
                    //メジャーバージョン比較
                    if (m_VerMajorBfr < VerInfo.FileMajorPart)
                        blnVersionNoUpdateWari = true;
                    //マイナーバージョン比較
                    if (m_VerMinorBfr < VerInfo.FileMinorPart)
                        blnVersionNoUpdateWari = true;
                    //ビルドバージョン比較
                    if (m_VerBuildBfr < VerInfo.FileBuildPart)
                        blnVersionNoUpdateWari = true;
                }

                // The flag is set when any part is -1 or when any single stored part is lower than
                // the file's. The parts are compared independently rather than as one number, so
                // stored 2.0.0 against file 1.5.0 still sets it through the minor part.
                if (blnVersionNoUpdateWari)
                    dbUpdateWariExec = true;
                else
                    dbUpdateWariExec = true;

                // Both branches above leave this true, so only the inequality test below decides
                // the write. That test catches a stored version that is higher as well as lower;
                // e.g. stored 1.3.0 with file 1.2.5 is rewritten to 1.2.5, and all -1 parts are
                // replaced.
                if (dbUpdateWariExec)
                {
                    //プログラムとローカルに保存されているバージョン情報取得値が異なる場合
                    //ローカルに保存されているバージョン情報を更新
                    if (VerInfo.FileMajorPart != m_VerMajorBfr
                                || VerInfo.FileMinorPart != m_VerMinorBfr
                                || VerInfo.FileBuildPart != m_VerBuildBfr)
                    {
                        //ローカル情報をプログラムバージョンで更新
                        if (!Common.AppUma.GfnSetConfigDataVersionInfo(VerInfo.FileMajorPart, VerInfo.FileMinorPart, VerInfo.FileBuildPart))
                        {
                            Common.LM.ErrLog("バージョン情報取得失敗");
                            Common.SplashWindowForceCloseFlg = true;
                            MsgVersionUpError();
                            return (false);
                        }
                    }
                }

                return true;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        //画面表示（WPF）
        private void MsgVersionUpError()
        {
            Common.LM.MsgBox("バージョンアップに失敗しました。", MessageBoxImage.Error
                                        , MessageBoxButton.OK, "エラー");
        }
    }
}
