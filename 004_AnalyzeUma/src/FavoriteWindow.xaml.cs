/*
 * Runs the favorites side panel, a 200-wide strip docked at the left of the work area. Its first
 * three buttons open the shared search window with a stored favorite key, and the fourth, labelled
 * その他, picks another favorite from a selection dialog. Labels and keys come from Common.AppUma
 * through FavoriteButtonShow, which Window_Activated calls while mblnFirstShowFlg is set. Closing
 * only hides the panel unless Common.AppClose is set. Hiding or minimizing sets mblnStatus, so the
 * next activation re-docks the panel, clears the highlight and reloads the favorites.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MiroTia;

namespace AnalyzeUma
{
    /// <summary>
    /// FavoriteWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class FavoriteWindow : Window
    {
        //マウスの座標
        private System.Windows.Point pointMouse = new System.Windows.Point(-1, -1);

        /// <summary>
        /// Set by a left press on the title and cleared on mouse up; Window_MouseMove moves the
        /// window only while it is set.
        /// </summary>
        private bool moveWindowFlag = false;

        //起動状態
        private bool mblnStatus = false;

        //初回メニュー動作後フラグ
        private bool mblnFirstShowFlg;

        //お気に入り検索用配列
        private string[] FavoriteKeNo;

        //コンストラクタ
        public FavoriteWindow()
        {
            try
            {
                // The template buttons must exist before btnPushed clears their highlight and
                // SetWindowShowPoint sizes the window.
                InitializeComponent();

                //ボタン色初期表示
                btnPushed(null);

                //ウィンドウ位置表示
                SetWindowShowPoint();

                // The constructor does not load favorites itself; this flag makes the first
                // activation call FavoriteButtonShow.
                mblnFirstShowFlg = true;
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
                // Docks the panel at the left edge, 87 units down and 200 wide, reaching to the
                // bottom of the work area; a work area 1040 high gives a height of 953.
                this.Left = 0;

                //メイン画面との相対位置
                this.Top = 87;

                //機能ボタン表示のため、サイズを変える
                this.Width = 200;
                this.Height = SystemParameters.WorkArea.Height - this.Top;

                //タスクバーのプレビュー時にウインドウが隠れないように設定を変更
                System.Windows.Shell.TaskbarItemInfo win7TaskBar = this.TaskbarItemInfo;
                // Keeps only the top square in the taskbar preview: the bottom margin is height
                // minus width, so 953 and 200 trim 753 and leave 200 by 200.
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
                if (Common.Favorite != null)
                {
                    // Goes through Window_Closing, which turns the close into a hide while
                    // Common.AppClose is false.
                    Common.Favorite.Close();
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
                // Common.GsbAnalyzeUmaClose sets AppClose before closing the windows, so only
                // shutdown really closes; any other close keeps the instance in Common.Favorite
                // for reuse.
                if (!Common.AppClose)
                {
                    //ウィンドウのクローズをキャンセルする。
                    e.Cancel = true;

                    this.Visibility = Visibility.Hidden;
                }

                // Set whether the window was hidden or closed, so the next activation restores the
                // panel and reloads the favorites.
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
                    // The grab point is in window coordinates and stays fixed for the whole drag.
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
                        // Nowpoint is relative to the window, so its offset from the grab point is
                        // how far the cursor has drifted; a grab at (50,10) with the cursor at
                        // (55,12) moves the window 5 right and 2 down, which puts the grab point
                        // back under the cursor.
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
            // Clears all three favorite buttons, then highlights the one equal to button; null, as
            // passed at startup and on restore, and btn4, which is not checked, leave all three
            // unhighlighted.
            try
            {
                //すべてを非押下状態にする
                btn1.Pushed = false;
                btn2.Pushed = false;
                btn3.Pushed = false;

                //該当ボタンを押下状態に設定
                if ((PushButton)button == btn1)
                {
                    btn1.Pushed = true;
                }

                if ((PushButton)button == btn2)
                {
                    btn2.Pushed = true;
                }

                if ((PushButton)button == btn3)
                {
                    btn3.Pushed = true;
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
                // Handles a restore after a hide or minimize; setting mblnFirstShowFlg here makes
                // the block below reload the favorites, so changes made while hidden appear.
                if (mblnStatus == true)
                {
                    //表示
                    this.WindowState = WindowState.Normal;

                    //ボタン色初期表示
                    btnPushed(null);

                    //ウィンドウ位置表示
                    SetWindowShowPoint();

                    mblnStatus = false;

                    mblnFirstShowFlg = true;
                }

                // FavoriteButtonShow already logs a failed load; on any status other than no error
                // or no data this block returns early and keeps the flag set, so the next
                // activation tries again.
                if (mblnFirstShowFlg == true)
                {
                    //お気に入り
                    FavoriteButtonShow();

                    //エラーの場合
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        //0:エラーなし 16:警告
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            //戻り値データなし、戻り値多すぎる

                            break;

                        default:

                            //エラーメッセージ空白以外の場合
                            if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }

                            return;
                    }

                    //初回お気に入り表示完了
                    mblnFirstShowFlg = false;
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
                    // Minimizing counts as hiding, so the next activation returns the panel to
                    // Normal and re-docks it.
                    mblnStatus = true;
                }
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ボタンクリック
        private void btn1_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                // An empty content code with a nonempty favorite key makes GsbSearchShow open the
                // search window in Favorite mode; the key sits at the same index as the label that
                // made this button visible.
                Common.GsbSearchShow("", FavoriteKeNo[0]);
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ボタンクリック
        private void btn2_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                Common.GsbSearchShow("", FavoriteKeNo[1]);
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ボタンクリック
        private void btn3_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                Common.GsbSearchShow("", FavoriteKeNo[2]);
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //ボタンクリック(その他)
        private void btn4_Click(object sender, RoutedEventArgs e)
        {
            //選択ウィンドウ
            ItemSelectWindos FavoritContainerList = null;
            PushButton showBtn = new PushButton();

            try
            {
                btnPushed(sender);

                // Opens a selection dialog of category FavoriteOther; after it closes, its
                // SelectCode is read as a favorite key.
                FavoritContainerList = new ItemSelectWindos(ItemSelectWindos.Category.FavoriteOther, "");
                showBtn = this.btn4;

                //表示位置を調整
                System.Windows.Point BtnPoint = showBtn.PointToScreen(new System.Windows.Point(showBtn.ActualWidth, 0));

                // PointToScreen gives device pixels at the button's top-right corner; dividing by
                // the factor from GetScreenFactor turns them into WPF units, so at 144 dpi (factor
                // 1.5) a screen X of 300 becomes 200.
                BtnPoint.Y = (BtnPoint.Y) / Common.GetScreenFactor().Height;
                BtnPoint.X = (BtnPoint.X) / Common.GetScreenFactor().Width;

                //ウィンドウの表示位置の調整を行う
                Common.GetDispPosition(FavoritContainerList, showBtn, ref BtnPoint);

                // GetDispPosition may have moved the point left of the button or up so that the
                // dialog fits the work area.
                FavoritContainerList.TopPoint = BtnPoint.Y;
                FavoritContainerList.LeftPoint = BtnPoint.X;

                FavoritContainerList.ShowDialog();

                //戻り値取得
                if (FavoritContainerList.SelectCode != "")
                {
                    // Runs only when a key was chosen, and opens the search window in Favorite
                    // mode as the fixed buttons do.
                    Common.GsbSearchShow("", FavoritContainerList.SelectCode);
                }

            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                FavoritContainerList = null;
            }
        }

        //お気に入り表示設定
        public void FavoriteButtonShow()
        {
            //お気に入りメニュー名取得用
            string[] FavoritText = { "", "", "", "" };

            // All four buttons start hidden and all four keys empty, so a failed or empty load
            // leaves no button shown and no key left over from an earlier load.
            try
            {
                //表示非表示の一次切替
                btn1.Visibility = Visibility.Hidden;
                btn2.Visibility = Visibility.Hidden;
                btn3.Visibility = Visibility.Hidden;
                btn4.Visibility = Visibility.Hidden;

                //お気に入り検索用配列の初期化
                FavoriteKeNo = new string[] { "", "", "", "" };

                //お気に入りに表示データがある場合
                if (Common.AppUma.GetFavoriteMenuButtonData(ref FavoritText, ref FavoriteKeNo))
                {
                    //取得したデータ分繰り返し(順番が変わるので個別に対応する必要あり)
                    for (int i = 0; i < 4; i++)
                    {
                        //何か設定あり場合表示
                        if (FavoritText[i].Trim() != "")
                        {
                            // Slots 0 to 2 map to btn1 to btn3 with their own labels; slot 3 only
                            // needs nonempty text to show btn4, whose label is always その他. Each
                            // labelled button gets its Content before FavoriteButtonVerticalChange
                            // measures it.
                            switch (i)
                            {
                                case 0:
                                    btn1.Content = FavoritText[i];
                                    btn1.Visibility = Visibility.Visible;
                                    FavoriteButtonVerticalChange(btn1);
                                    break;
                                case 1:
                                    btn2.Content = FavoritText[i];
                                    btn2.Visibility = Visibility.Visible;
                                    FavoriteButtonVerticalChange(btn2);
                                    break;
                                case 2:
                                    btn3.Content = FavoritText[i];
                                    btn3.Visibility = Visibility.Visible;
                                    FavoriteButtonVerticalChange(btn3);
                                    break;
                                default:
                                    btn4.Content = "その他";
                                    btn4.Visibility = Visibility.Visible;
                                    break;
                            }
                        }
                    }
                }
                else
                {
                    //エラーの場合
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        //0:エラーなし 16:警告
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        // No data and no error are not logged; any other status writes
                        // BriraRenErrString to the error log when that text is nonempty.
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            //戻り値データなし、戻り値多すぎる

                            break;

                        default:

                            //エラーメッセージ空白以外の場合
                            if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }
                            break;
                    }
                }

            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //お気に入り
        //途中で文字が途切れないよう対応(ボタンの幅に合わせて変更)
        public void FavoriteButtonVerticalChange(PushButton btn)
        {
            // The first UpdateLayout measures the button with its new Content, so the ActualHeight
            // values compared below are current.
            try
            {
                //レイアウト更新
                btn.UpdateLayout();

                //文字列部を取得
                System.Windows.Controls.TextBlock availableSizeContent =
                    btn.Template.FindName("BtnTextBlock", btn) as System.Windows.Controls.TextBlock;

                // BtnTextBlock is looked up in the button's template; without it the text is
                // centred and has no tooltip. A text block taller than the button is aligned to
                // the top so the start stays readable, and the full label goes into the tooltip;
                // otherwise any tooltip left from an earlier label is removed.
                if (availableSizeContent != null)
                {
                    //ボタン文字列が表示幅より大きい場合
                    if (availableSizeContent.ActualHeight > btn.ActualHeight)
                    {
                        //上詰めにする
                        btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Top;

                        //尻切れ防止にツールチップ表示を行う
                        btn.ToolTip = btn.Content;
                    }
                    else
                    {
                        //中央揃えにする
                        btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Center;

                        //ツールチップはNullにしておく
                        btn.ToolTip = null;
                    }
                }
                else
                {
                    //中央揃えにする
                    btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Center;

                    //ツールチップはNullにしておく
                    btn.ToolTip = null;
                }

                //レイアウト更新
                btn.UpdateLayout();
            }
            catch (System.Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
    }
}
