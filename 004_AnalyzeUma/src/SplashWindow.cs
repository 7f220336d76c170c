/*
 * Shows a splash window whose closing is driven by flags shared through Common rather than by
 * direct calls. The constructor creates a 3-second timer and a 100-millisecond timer, and
 * StartTimer must be called before either runs. The 3-second timer, or a click that did not begin
 * a title drag, clears SplashWindowOpenFlg. The 100-millisecond timer polls Common on each tick:
 * it minimizes or restores the window for the visibility flag, and closes it once the splash time
 * is over and startup has finished, or on a force-close request. Every close sets
 * StartProseccEndFlg.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace AnalyzeUma
{
    /*===================================================================================
   '   クラス名    ：SplashWindow
   '   概要        ：スプラッシュ画面クラス
   '   作成日      ：2012/06/21
   '   更新日      ：
   '===================================================================================
   '   変更日      ：
   '   変更理由    ：
   '===================================================================================*/
    public partial class SplashWindow : Window
    {
        //ウィンドウ移動用変数
        private Point pointMouse = new Point(-1, -1);     //マウスの位置
        /// <summary>
        /// Set by a left press handled by Title_MouseDown. Window_MouseUp uses it to tell a drag
        /// release from a plain click before clearing it.
        /// </summary>
        private bool moveWindowFlag;    //ウィンドウ移動フラグ
        /// <summary>
        /// Fires once after 3 seconds and then stops itself, ending the minimum splash time.
        /// Restoring the window restarts it from zero.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer disSplashTimer;
        /// <summary>
        /// Polls the Common flags every 100 milliseconds for as long as the window is open.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer disStProcessTimer;
        //===================================================================================
        // '処理            
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：スプラッシュ画面コンストラクタ
        '   関 数 名    ：(SplashWindow)
        '   引    数    ：
        '   戻 り 値    ：無し
        '   処理説明    ：スプラッシュ画面コンストラクタ
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        public SplashWindow()
        {
            //デザイナの必須メソッド
            try
            {
                // Errors are both reported and rethrown, so constructing the splash fails for the
                // caller.
                InitializeComponent();

                Common.WindowLoadedEventHandler(this);
                Common.WindowSourceInitializedEventHandler(this);

                // Both timers are only created here; nothing ticks until StartTimer runs.
                disSplashTimer = new System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal);
                disSplashTimer.Interval = new TimeSpan(0, 0, 3);
                disSplashTimer.Tick += new EventHandler(disSplashTimer_Tick);

                disStProcessTimer = new System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal);
                disStProcessTimer.Interval = new TimeSpan(0, 0, 0, 0, 100);
                disStProcessTimer.Tick += new EventHandler(disStProcessTimer_Tick);

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
                throw ex;
            }
        }
        //===================================================================================
        //  End Function   'SplashWindow
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：スプラッシュ画面タイマースタート
        '   関 数 名    ：(StartTimer)
        '   引    数    ：
        '   戻 り 値    ：無し
        '   処理説明    ：スプラッシュ画面タイマースタート
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        public void StartTimer()
        {
            try
            {
                if (disSplashTimer != null)
                {
                    disSplashTimer.IsEnabled = true;
                    disSplashTimer.Start();
                }

                if (disStProcessTimer != null)
                {
                    disStProcessTimer.IsEnabled = true;
                    disStProcessTimer.Start();
                }

               
            }
            catch (Exception ex)
            {
                // A failure to start marks startup as ended before rethrowing.
                Common.StartProseccEndFlg = true;
                throw ex;
            }

        }

        /*===================================================================================
        '   処 理 名    ：スプラッシュ画面タイマー処理
        '   関 数 名    ：(disSplashTimer_Tick)
        '   引    数    ：sender
        '             ：e
        '   戻 り 値    ：無し
        '   処理説明    ：スプラッシュ画面タイマー処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void disSplashTimer_Tick(object sender, EventArgs e)
        {
            try
            {
                // One-shot: the timer stops itself. Clearing SplashWindowOpenFlg lets the next
                // poll close the window once startup is done.
                disSplashTimer.IsEnabled = false;
                disSplashTimer.Stop();
                Common.SplashWindowOpenFlg = false;

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
                Common.StartProseccEndFlg = true;
                this.Close();
            }
        }
        //===================================================================================
        //  End Function   'disSplashTimer_Tick
        //===================================================================================
        private void disStProcessTimer_Tick(object sender, EventArgs e)
        {
            try
            {
                // A force-close request closes the window at once, whatever the startup state.
                if (Common.SplashWindowForceCloseFlg == true)
                {
                    disSplashTimer.IsEnabled = false;
                    disSplashTimer.Stop();
                    Common.SplashWindowOpenFlg = false;
                    Common.StartProseccEndFlg = true;
                    Close();
                }

                // A normal close needs both the splash time over, or cut short by a click, and
                // Common.StartProcessing false. Example: if startup ends after 1 second, the
                // window stays until the 3-second tick clears the flag, then closes within 100
                // milliseconds.
                if ((Common.SplashWindowOpenFlg == false) && StartProcessCheck())
                {
                    disStProcessTimer.IsEnabled = false;
                    disStProcessTimer.Stop();
                    Common.StartProseccEndFlg = true;

                    Close();
                }



                // ShowInTaskbar serves as the current hidden state, so each of these two branches
                // acts only on a change. Hiding pauses the splash countdown, minimizes the window
                // and removes its taskbar entry.
                if ((Common.SplashWindowVisibilityFlg == true) && (this.ShowInTaskbar == true))
                {
                    disSplashTimer.IsEnabled = false;
                    disSplashTimer.Stop();

                    this.WindowState = WindowState.Minimized;
                    this.ShowInTaskbar = false;
                }

                // Restoring restarts the countdown only while the splash time has not run out,
                // which gives a full 3 seconds again.
                if ((Common.SplashWindowVisibilityFlg == false) && (this.ShowInTaskbar == false))
                {
                    if (Common.SplashWindowOpenFlg)
                    {
                        disSplashTimer.IsEnabled = true;
                        disSplashTimer.Start();
                    }
                    this.WindowState = WindowState.Normal;
                    this.ShowInTaskbar = true;

                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
                Common.StartProseccEndFlg = true;
                this.Close();
            }
        }

        /*===================================================================================
        '   処 理 名    ：起動処理終了確認
        '   関 数 名    ：(StartProcessCheck)
        '   引    数    ：無し
        '   戻 り 値    ：起動処理中でなければTrue
        '   処理説明    ：起動処理終了確認
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool StartProcessCheck()
        {
            try
            {
                if (Common.StartProcessing == false)
                {

                    return true;

                }
                return false;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        //===================================================================================
        //  End Function   'StartProcessCheck
        //===================================================================================

        //*********************************************************************************
        //制御処理
        //*********************************************************************************
        /*===================================================================================
        '   処 理 名    ：MOUSE UPイベント
        '   関 数 名    ：(Window_MouseUp)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE UPイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            try
            {
                //マウスの移動していなかったらメイン画面を表示
                if (moveWindowFlag == false)
                {
                    // A release with no title press before it counts as a click and ends the
                    // splash time early. The window still waits for startup to finish before
                    // closing.
                    Common.SplashWindowOpenFlg = false;
                }

                //ウィンドウ移動モードフラグをFALSEにする
                moveWindowFlag = false;

            }
            catch (Exception ex)
            {
                // An error in any mouse handler is reported, marks startup as ended and closes the
                // splash.
                Common.LM.ExceptionMessage(ex);
                Common.StartProseccEndFlg = true;
                this.Close();

            }
        }
        //===================================================================================
        //  End Sub   'Window_MouseUp
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：MOUSE DOWNイベント
        '   関 数 名    ：(Title_MouseDown)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE DOWNイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Title_MouseDown(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {

                //左ボタンが押されていたら
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //クリック位置を記録する
                    Point pnt = e.GetPosition(this);
                    // Records the press point in window coordinates and enters drag mode, which
                    // also keeps this press from counting as a dismissing click.
                    pointMouse = pnt;
                    //ウィンドウ移動モードフラグをTrueにする
                    moveWindowFlag = true;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
                Common.StartProseccEndFlg = true;
                this.Close();
            }
        }
        //===================================================================================
        //  End Sub   'Title_MouseDown
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：MOUSE MOVEイベント
        '   関 数 名    ：(Window_MouseMove)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE MOVEイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // The window moves by the cursor's offset from the press point. For example, moving
            // from (10,5) to (13,5) shifts it 3 to the right, and the window-relative point stays
            // valid.
            try
            {
                //左ボタン
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //現在のカーソル位置
                    Point pnt = e.GetPosition(this);

                    //ウィンドウ移動モードの場合
                    if (moveWindowFlag == true)
                    {
                        //マウスポインタが移動した分、ウィンドウも移動させる
                        this.Left += (pnt.X - pointMouse.X);
                        this.Top += (pnt.Y - pointMouse.Y);
                    }
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
                Common.StartProseccEndFlg = true;
                this.Close();
            }
        }
        //===================================================================================
        //  End Sub   'Window_MouseMove
        //===================================================================================
    }
}
