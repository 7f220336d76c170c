/*
 * Runs the application's startup sequence and installs process-wide handlers that log exceptions
 * nobody caught. The constructor hooks the unobserved-task and unhandled-domain exception events.
 * Application_Startup then runs an ordered chain of checks and initializations through the shared
 * Common state, starting a separate STA thread for the splash window partway through. Any failed
 * step sets Common.AppClose, clears the splash and processing flags where they were already set,
 * and returns, so the steps after it never run. Both exception handlers create a logger in
 * Common.LM when it is null, so they can write to the error log.
 */
using System;
using System.Runtime;
using System.Threading;
using System.Windows;
using UmaJVData;
using System.Threading.Tasks;

namespace AnalyzeUma
{
    /// <summary>
    /// App.xaml の相互作用ロジック
    /// </summary>
    public partial class App : Application
    {
        public App()
        {
            // Subscribed in the constructor so both handlers are in place before Startup runs any
            // initialization.
            TaskScheduler.UnobservedTaskException += this.TaskScheduler_UnobservedTaskException;
            AppDomain.CurrentDomain.UnhandledException += this.CurrentDomain_UnhandledException;
        }
        /// <summary>
        /// 起動時のチェック状態を設定
        /// </summary>
        /// <param name="sender">イベントを送信したオブジェクト</param>
        /// <param name="e">イベント引数</param>
        private void Application_Startup(object sender, StartupEventArgs e)
        {
            // Becomes true only after initialization and the duplicate-launch check succeed. The
            // catch block shows the error and forces the splash closed only when it is true.
            // Failures before that point just mark the app for closing.
            bool startInitEnd = false;
            try
            {
                //初期化処理(スタートアップ情報の取りだしは必ず実施してください。)
                Common.GsbAnalyzeUmaInit();
                //解析U＠RAが複数回立ち上がらないための処理
                if (Common.ExeStartCheck() == false)
                {
                    // Another instance is already running. The app is marked for closing and stops
                    // here, before any splash flags have been set.
                    Common.AppClose = true;
                    return;
                }
                //起動モードの変更
                Common.DebugReleaseModeExecuteChange();
                //初期化処理終了
                startInitEnd = true;
                //スプラッシュ画面表示で起動時処理の表示
                Common.SplashWindowOpenFlg = true;
                //起動時から処理中
                Common.StartProcessing = true;
                // These shared flags are reset before the splash thread below is started.
                // WaitWindow, for example, closes itself on each timer tick while
                // WaitWindowOpenFlg is false.
                Common.StartProseccEndFlg = false;
                Common.WaitWindowOpenFlg = false;
                //今回の描画では透明化してください
                Common.SplashWindowVisibilityFlg = false;
                //データベース変更表示中でない
                Common.DBConverMsgFlg = false;
                //進捗画面処理用変数の初期化
                JvLinkConnect.clsJvCommon.wpfFlag = true;
                // Hide is the JV-Link side's splash mode during startup. It is switched to
                // DoNothing at the end, once this application takes over the splash. The three
                // subscriptions below route JV-Link's show, hide and force-close requests to
                // Common.
                JvLinkConnect.clsJvCommon.SplashWindowExecType = JvLinkConnect.clsJvCommon.eSplashWindowExecType.Hide;
                //JVの進捗状態を取得します。
                JvLinkConnect.clsJvCommon.SplashWindowHideEvent += Common.SplashWindowHide;
                JvLinkConnect.clsJvCommon.SplashWindowDisplayEvent += Common.SplashWindowDisplay;
                JvLinkConnect.clsJvCommon.SplashWindowForceCloseEvent += Common.SplashWindowForceClose;
                //起動時パラメータの取得（特定ユーザー起動＆内部起動など）
                Common.GetCommanLine(e.Args);
                //スプラッシュ画面表示
                Thread ts = new Thread(new ThreadStart(SplashShow));
                // WPF windows need an STA thread. The splash runs its own modal ShowDialog loop on
                // this thread, while this thread continues with the blocking checks below.
                ts.SetApartmentState(ApartmentState.STA);
                ts.Start();
                //JVReadのインストールをチェック  
                if (Common.AppJRAVAN.GfnJvLinkInstallationCheck() == false)
                {
                    //JVREADのバージョンが古いか、JVREADがインストールされていない場合は処理終了
                    Common.AppClose = true;
                    // From here on, every failure exit also clears the splash and processing
                    // flags, because the splash thread is already running.
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProcessing = false;
                    return;
                }
                //解析Ｕ＠ＲＡ用のアプリデータベースが存在しなければ初期化（解析Ｕ＠を起動初期化）
                if (Common.AppUma.GfnAnalyzeUmaAppDbInit() == false )
                {
                    //解析Ｕ＠ＲＡ用のアプリデータベースが作成できなかったら削除して処理終了
                    Common.AppUma.GfnAnalyzeUmaAppDbDelete();   //アプリケーションデータベースの削除
                    // The app database is deleted before exiting, as also happens when reading the
                    // configuration fails below.
                    Common.AppClose = true;
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProcessing = false;
                    Common.LM.MsgBox(Common.SYSTEM_ERR_MESSAGE1, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    return;
                }
                //解析Ｕ＠ＲＡ用の環境情報を取り出す
                if (Common.ConFigSet.GfnGetConfigData() == false)
                {
                    //環境情報の取得に失敗したら解析Ｕ＠ＲＡ用のアプリデータベースを削除して処理終了
                    Common.AppUma.GfnAnalyzeUmaAppDbDelete();   //アプリケーションデータベースの削除
                    //コンフィグ情報に何かしらのエラーがあります。それ以外で使用できません。
                    Common.AppClose = true;
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProcessing = false;
                    return;
                }
                //解析Ｕ＠ＲＡ用のＪＲＡ−ＶＡＮデータベースが存在しなければ初期化
                if (Common.AppJRAVAN.GfnAnalyzeUmaJRAVANDbInit() == false)
                {
                    //解析Ｕ＠ＲＡ用のJRA-VANデータベースが作成されていなかったら処理終了
                    Common.AppClose = true;
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProcessing = false;
                    Common.LM.MsgBox(Common.SYSTEM_ERR_MESSAGE1, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    return;
                }
                //バージョンアップ処理
                if (Common.AppVerUp.GfnVersionUp() == false)
                {
                    // A failed version-up aborts startup with the same system error message used
                    // for the database failures.
                    Common.AppClose = true;
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProcessing = false;
                    Common.LM.MsgBox(Common.SYSTEM_ERR_MESSAGE1, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    return;
                }
                //コード情報のDataTable作成　（この場所は移動しないで！）
                JVData_CodeInf.GsbCreateDataTable_CodeInf();
                //今からは解析Ｕ＠ＲＡ側がスプラッシュ画面を出す
                JvLinkConnect.clsJvCommon.SplashWindowExecType = JvLinkConnect.clsJvCommon.eSplashWindowExecType.DoNothing;

            }
            catch (Exception err)
            {
                // Exceptions are only shown and the splash only force-closed once initialization
                // got past the duplicate-launch check.
                if (startInitEnd == true)
                {
                    Common.SplashWindowForceCloseFlg = true;
                    Common.LM.ExceptionMessage(err);
                }
                Common.AppClose = true;
                Common.SplashWindowOpenFlg = false;
                Common.StartProcessing = false;
            }
        }
        
        //バックグラウンドタスク内でハンドルされなかった未処理例外が発生したとき
        private void TaskScheduler_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
        {
            // Records whether this handler made the logger, so the finally block removes only a
            // logger it created itself and leaves an existing one in place.
            bool createdLM = false;
            if (Common.LM == null)
            {
                Common.LM = new AnalyzeUmuLogMessage();
                createdLM = true;
            }
            // The task's failure arrives wrapped in e.Exception, and the inner exception's method
            // name and message are logged. If building that text throws, for example because
            // InnerException or TargetSite is null, the catch logs the text of that second
            // exception instead.
            try
            {
                //エラー情報を表示してエラーログに保存
                string strErrorName = e.Exception.InnerException.TargetSite.Name;
                string strMsg = e.Exception.InnerException.Message;
                Common.LM.ErrLog("バックグラウンドタスク内エラー:" + strErrorName + ":" + strMsg);
            }
            catch (Exception err)
            {
                Common.LM.ErrLog("バックグラウンドタスク内エラー:" + err.ToString());
            }
            finally
            {
                if (createdLM)
                {
                    Common.LM = null;
                }
            }
        }
        //ハンドルされなかった未処理例外が発生したとき
        private void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            try
            {
                if (Common.LM == null)
                {
                    Common.LM = new AnalyzeUmuLogMessage();
                }
                System.Exception exception = e.ExceptionObject as System.Exception;

                // ExceptionObject can be an object that is not a System.Exception. In that case
                // only a fixed message is logged.
                if (null == exception)
                {
                    //System.Exceptionとして扱えない例外
                    Common.LM.ErrLog("未処理例外：System.Exceptionとして扱えない例外");
                    return;
                }
                else
                {
                    //エラー情報を表示してエラーログに保存
                    string strErrorName = exception.TargetSite.Name;
                    string strMsg = exception.ToString();
                    Common.LM.ErrLog("未処理例外：" + strErrorName + ":" + strMsg);
                }
            }
            catch (Exception err)
            {
                Common.LM.ErrLog(err.ToString());
            }
            finally
            {
                // Common.LM is set to null in every case, including when a logger already existed
                // before this handler ran.
                Common.LM = null;
            }
        }
        private void SplashShow()
        {
            // Runs on the STA splash thread. StartTimer is called before ShowDialog, because
            // ShowDialog blocks this thread until the splash window closes. Close in finally runs
            // once the dialog has returned or failed.
            SplashWindow windowsSplashWindow = new SplashWindow();
            try
            {
                //タイマーの開始
                windowsSplashWindow.StartTimer();
                //スプラッシュ表示
                windowsSplashWindow.ShowDialog();
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
            finally
            {
                windowsSplashWindow.Close();
                windowsSplashWindow = null;
            }

        }

    }
}
