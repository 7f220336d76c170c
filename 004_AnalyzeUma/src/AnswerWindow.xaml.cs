/*
 * Implements a WPF window that is placed at a fixed offset and sized to fill the rest of the work
 * area, and that is dragged by hand instead of by the system. Title_MouseDown records the pointer
 * position inside the window and sets moveWindowFlag. Window_MouseMove shifts Left and Top by the
 * pointer's movement while the left button stays down. Window_MouseUp clears the flag. Closing is
 * intercepted: unless Common.AppClose is set, the close is cancelled and the window is only
 * hidden, so the instance held in Common.Answer can be shown again.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MiroTia;

namespace AnalyzeUma
{
    /// <summary>
    /// AnswerWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class AnswerWindow : Window
    {
        /// <summary>
        /// ウィンドウ移動用フラグ
        /// </summary>
        private bool moveWindowFlag = false;

        /// <summary>
        /// マウスポイントを保存するポイント
        /// </summary>
        Point pointMouse = new Point(-1d, -1d);

        /// <summary>
        ///------------------------------------------
        /// コンストラクタ
        ///------------------------------------------
        ///引数：なし
        ///戻値：なし
        /// <exception cref="Exception">
        /// </exception>
        public AnswerWindow()
        {
            try
            {
                InitializeComponent();
                // Runs after InitializeComponent, so the position and size it sets are applied
                // over anything the XAML declares.
                SetWindowShowPoint();
            }
            catch (Exception ex)
            {
                // A failure here is only reported, and the window object is still constructed.
                MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        ///------------------------------------------
        ///  画面表示時のウィンドウ表示位置設定
        ///------------------------------------------
        ///引数：なし
        ///戻値：なし
        ///説明：画面が表示される時に、ウィンドウの表示位置を指定する
        /// <exception cref="Exception">
        /// </exception>
        public void SetWindowShowPoint()
        {
            try
            {
                // 表示位置の設定
                Left = 200d;
                Top = 287d;

                // The window stretches from its fixed corner to the work area's right and bottom
                // edges. For example, a 1920x1040 work area gives a Width of 1720 and a Height of
                // 753.
                this.Width = System.Windows.SystemParameters.WorkArea.Width - Left;
                this.Height = System.Windows.SystemParameters.WorkArea.Height - Top;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        ///------------------------------------------
        /// ボタン押下イベント
        ///------------------------------------------
        ///引数：なし
        ///戻値：なし
        ///説明：回答画面を閉じる
        /// <exception cref="Exception">
        /// </exception>
        private void btn1_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Closing the shared instance raises Window_Closing, which hides the window rather
                // than destroying it unless Common.AppClose is true.
                if (Common.Answer != null)
                {
                    Common.Answer.Close();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// ウィンドウアクション　ウィンドウクローズ時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // フラグが立っていない場合は終了しない
                if (Common.AppClose == false)
                {
                    // 画面のクローズイベントをキャンセル
                    e.Cancel = true;

                    // 画面を非表示化
                    this.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }

        }
        /// <summary>
        /// ウィンドウアクション　ウィンドウマウスアップ時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // Ends the drag. Without this, the window would keep following the pointer on any
                // later move made with the left button held.
                moveWindowFlag = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// ウィンドウアクション　タイトル部分のマウスダウン時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Title_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // This position is in window coordinates, so it is the offset of the grab
                    // point from the window's top-left corner.
                    Point tpoint = e.GetPosition(this);
                    this.pointMouse = tpoint;
                    moveWindowFlag = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// ウィンドウアクション マウスが移動した時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                //**** 左ボタン押下中のみ移動 ****//
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // マウスポインタの位置をウィンドウの座標系で取得
                    var tpoint = e.GetPosition(this);

                    // The stored grab point stays fixed while the window moves under the pointer.
                    // If the window is grabbed at (50,10) and the pointer reaches (58,13), the
                    // window shifts by (8,3), which puts the pointer back at (50,10) relative to
                    // the window.
                    if (moveWindowFlag == true)
                    {
                        // 移動後の位置から、移動前の位置を引いて、マウスの移動量を求める
                        this.Left += tpoint.X - pointMouse.X;
                        this.Top += tpoint.Y - pointMouse.Y;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// ボタン　お気に入り　押下
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnFavorite_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var fa = new FavoriteAddWindow();

                // ShowDialog blocks until the dialog is dismissed, so Close only runs after the
                // user has finished with it.
                fa.ShowDialog();

                fa.Close();

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }

        }
    }
}
