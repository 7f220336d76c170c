/*
 * Runs the main menu side panel, docked like the favorites panel at the left of the work area,
 * with four buttons that start analyses. The map button opens the shared map window. The other
 * three each open a selection dialog of analysis contents for their group and pass the chosen code
 * to Common.GsbSearchShow, which opens the search window in Normal mode. Closing only hides the
 * panel unless Common.AppClose is set, and a hide or minimize makes the next activation re-dock
 * the panel and clear the highlight. Dragging the title moves the window.
 */
using MiroTia;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace AnalyzeUma
{
    public partial class MenuWindow : System.Windows.Window
    {
        //マウスの座標
        private Point pointMouse = new Point(-1, -1);

        /// <summary>
        /// Dragging state: it is set by a left press on the title and cleared on mouse up, while
        /// pointMouse holds the grab point in window coordinates.
        /// </summary>
        private bool moveWindowFlag = false;

        //起動状態
        private bool mblnStatus = false;

        //コンストラクタ
        public MenuWindow()
        {
            try
            {
                // The template buttons must exist before btnPushed and SetWindowShowPoint use
                // them.
                InitializeComponent();

                //ボタン色初期表示
                btnPushed(null);

                //ウィンドウ位置表示
                SetWindowShowPoint();
            }
            catch (System.Exception e)
            {
                throw e;
            }
        }

        //ウインドウ位置表示
        public void SetWindowShowPoint()
        {
            try
            {
                this.Left = 0;

                //メイン画面との相対位置
                this.Top = 87;

                //機能ボタン表示のため、サイズを変える
                this.Width = 200;
                // Fills the work area below the 87-unit offset; a work area 1040 high gives a
                // height of 953.
                this.Height = SystemParameters.WorkArea.Height - this.Top;

                //タスクバーのプレビュー時にウインドウが隠れないように設定を変更
                System.Windows.Shell.TaskbarItemInfo win7TaskBar = this.TaskbarItemInfo;
                // The bottom margin is height minus width, so with 953 and 200 the taskbar preview
                // keeps only the top 200 by 200.
                Thickness thickness = new Thickness();
                thickness.Left = 0;
                thickness.Top = 0;
                thickness.Right = 0;

                //表示幅を小さくするときは、表示倍率を掛ける
                thickness.Bottom = this.Height - this.Width;

                win7TaskBar.ThumbnailClipMargin = thickness;
            }
            catch (System.Exception e)
            {
                throw e;
            }
        }

        //閉じるボタンクリック処理
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                //メインウィンドウがnull以外の場合
                if (Common.Menu != null)
                {
                    // Goes through Window_Closing, which hides the panel instead while
                    // Common.AppClose is false.
                    Common.Menu.Close();
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ウインドウクローズイベント
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // GsbAnalyzeUmaClose sets AppClose before closing, so only shutdown really closes;
                // any other close becomes a hide, and the instance stays in Common.Menu for reuse.
                if (!Common.AppClose)
                {
                    //ウィンドウのクローズをキャンセルする。
                    e.Cancel = true;

                    this.Visibility = Visibility.Hidden;
                }

                // Makes the next activation restore and re-dock the panel.
                mblnStatus = true;
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        
        //マウスアップ
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                //移動フラグを無効
                moveWindowFlag = false;
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //タイトルマウスダウン
        private void Title_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                //押されているボタンが左ボタンかどうか調べる
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //マウス座標取得
                    System.Windows.Point p = e.GetPosition(this);
                    pointMouse = p;
                    moveWindowFlag = true;
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ウィンドウマウス移動
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                //押されているボタンが左ボタンかどうか調べる
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    //マウス座標取得
                    System.Windows.Point Nowpoint = e.GetPosition(this);
                    if (moveWindowFlag)
                    {
                        // The cursor's offset from the grab point, measured relative to the
                        // window, is added to the window position; a grab at (40,8) with the
                        // cursor now at (43,8) moves the window 3 right.
                        this.Left += Nowpoint.X - pointMouse.X;
                        this.Top += Nowpoint.Y - pointMouse.Y;
                    }
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        
        //ボタン押下時項目背景色切替
        private void btnPushed(object button)
        {
            // Tracks only the four analysis buttons; null clears all of them, as done at startup
            // and on restore.
            try
            {
                //すべてを非押下状態にする
                btnAnaMap.Pushed = false;
                btnAnaAll.Pushed = false;
                btnAnaRace.Pushed = false;
                btnAnaOne.Pushed = false;

                //該当ボタンを押下状態に設定
                if ((PushButton)button == btnAnaMap)
                {
                    btnAnaMap.Pushed = true;
                }

                if ((PushButton)button == btnAnaAll)
                {
                    btnAnaAll.Pushed = true;
                }

                if ((PushButton)button == btnAnaRace)
                {
                    btnAnaRace.Pushed = true;
                }

                if ((PushButton)button == btnAnaOne)
                {
                    btnAnaOne.Pushed = true;
                }
            }
            catch (System.Exception e)
            {
                Common.LM.ExceptionMessage(e);
            }
        }

        //ウィンドウアクティブイベント
        private void Window_Activated(object sender, EventArgs e)
        {
            try
            {
                // Runs once after a hide or minimize: it returns to Normal state, clears the
                // highlight and re-docks the panel. Unlike the favorites panel, there is no data
                // to reload.
                if (mblnStatus == true)
                {
                    //表示
                    this.WindowState = WindowState.Normal;

                    //ボタン色初期表示
                    btnPushed(null);

                    //ウィンドウ位置表示
                    SetWindowShowPoint();

                    mblnStatus = false;
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ウィンドウ状態変更イベント
        private void Window_StateChanged(object sender, EventArgs e)
        {
            try
            {
                //ウインドウ状態が最小化の場合
                if (this.WindowState == WindowState.Minimized)
                {
                    // Minimizing is treated like hiding, so the next activation restores the
                    // docked layout.
                    mblnStatus = true;
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //分析・マップボタンクリック
        private void btnAnaMap_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                // GsbMapSearchShow creates the map window on first use and reuses it afterwards.
                Common.GsbMapSearchShow();
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //分析・全体ボタンクリック
        private void btnAnaAll_Click(object sender, RoutedEventArgs e)
        {
            string SearchCode = "";

            try
            {
                btnPushed(sender);

                // Group 1 is the whole-course contents; an empty or blank code means the dialog
                // closed without a choice, so no search window opens.
                SearchCode = AnalyzeContentValue(1);
                //Null、空白出ない場合検索処理開始
                if (!SearchCode.Trim().Equals(""))
                {
                    Common.GsbSearchShow(SearchCode);
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //分析・該当レースボタンクリック
        private void btnAnaRace_Click(object sender, RoutedEventArgs e)
        {
            string SearchCode = "";
            try
            {
                btnPushed(sender);

                // Group 2 is the race contents.
                SearchCode = AnalyzeContentValue(2);
                //Null、空白出ない場合検索処理開始
                if (!SearchCode.Trim().Equals(""))
                {
                    Common.GsbSearchShow(SearchCode);
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //分析・一頭選択ボタンクリック
        private void btnAnaOne_Click(object sender, RoutedEventArgs e)
        {
            string SearchCode = "";
            try
            {
                btnPushed(sender);

                // Group 3 is the single-selection contents.
                SearchCode = AnalyzeContentValue(3);
                //Null、空白出ない場合検索処理開始
                if (!SearchCode.Trim().Equals(""))
                {
                    Common.GsbSearchShow(SearchCode);
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //分析コンテンツ選択ウィンドウ表示
        private string AnalyzeContentValue(int btnNo)
        {
            //選択ウィンドウ
            ItemSelectWindos AnalyzeContentWin = null;
            string SearchCode = "";

            try
            {
                //表示前のカーソル位置
                System.Windows.Point BtnPoint = new System.Windows.Point(0, 0);

                //表示ボタン
                PushButton showBtn = new PushButton();

                // Only 1, 2 and 3 choose a dialog category and the button the dialog is placed
                // beside.
                switch (btnNo)
                {
                    case 1:
                        AnalyzeContentWin = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeContentAll, "");
                        showBtn = this.btnAnaAll;
                        break;
                    case 2:
                        AnalyzeContentWin = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeContentRace, "");
                        showBtn = this.btnAnaRace;
                        break;
                    case 3:
                        AnalyzeContentWin = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeContentSelectOne, "");
                        showBtn = this.btnAnaOne;
                        break;
                }

                //表示位置を調整
                BtnPoint = showBtn.PointToScreen(new System.Windows.Point(showBtn.ActualWidth, 0));

                // PointToScreen returns device pixels; dividing by the DPI factor gives WPF units,
                // so at 120 dpi (factor 1.25) a screen Y of 250 becomes 200.
                BtnPoint.Y = (BtnPoint.Y) / Common.GetScreenFactor().Height;
                BtnPoint.X = (BtnPoint.X) / Common.GetScreenFactor().Width;

                //ウィンドウの表示位置の調整を行う
                Common.GetDispPosition(AnalyzeContentWin, showBtn, ref BtnPoint);

                // The adjusted point, moved left of the button or up if the dialog would leave the
                // work area, becomes the dialog's position.
                AnalyzeContentWin.TopPoint = BtnPoint.Y;
                AnalyzeContentWin.LeftPoint = BtnPoint.X;

                // Cleared before showing, so a dialog closed without a choice returns the empty
                // code that callers skip.
                AnalyzeContentWin.SelectCode = "";

                AnalyzeContentWin.ShowDialog();

                //戻り値取得
                SearchCode = AnalyzeContentWin.SelectCode;

                AnalyzeContentWin = null;
                return SearchCode;
            }
            catch (System.Exception ex)
            {
                // Errors go back to the click handler, which reports them through
                // Common.LM.ExceptionMessage.
                throw ex;
            }
            finally
            {
                AnalyzeContentWin = null;
            }
        }
    }
}
