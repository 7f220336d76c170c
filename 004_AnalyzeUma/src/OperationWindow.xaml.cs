/*
 * Shows a narrow panel docked at the left of the work area with up to three buttons whose labels
 * and keys come from Common.AppUma.GetOperationMenuButtonData. Clicking a button marks only that
 * one as pushed and passes its key to Common.GsbSearchShow. Closing only hides the window unless
 * Common.AppClose is set. Hiding or minimizing sets mblnStatus, and the next Activated event
 * re-docks the panel, clears the pushed states and reloads the buttons. Dragging the title moves
 * the window: Title_MouseDown starts the drag, Window_MouseMove moves it and Window_MouseUp ends
 * it.
 */
using MiroTia;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace AnalyzeUma
{
    /// <summary>
    /// OperationWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class OperationWindow : Window
    {
        /// <summary>
        /// Set only by Title_MouseDown and cleared by Window_MouseUp, so Window_MouseMove moves the
        /// window only when a drag started on the title.
        /// </summary>
        private bool moveWindowFlag = false;
        /// <summary>
        /// Cursor position relative to the window when the drag started; it stays (-1,-1) until the
        /// title is first pressed.
        /// </summary>
        private Point pointMouse = new Point(-1, -1);
        /// <summary>
        /// Set when the window is hidden through Closing or minimized; the next Activated event
        /// restores and re-docks the window, then clears it.
        /// </summary>
        private bool mblnStatus;
        /// <summary>
        /// Asks the next Activated event to reload the button labels and keys through
        /// OperatonButtonShow.
        /// </summary>
        private bool mblnFirstShowFlg;
        /// <summary>
        /// Search keys for btn1, btn2 and btn3 at indexes 0, 1 and 2. OperatonButtonShow fills
        /// them, and the click handlers read them.
        /// </summary>
        private String[] OperationKeyNo;

        #region OperationWindow(初期処理)
        /// <summary>
        /// OperationWindow
        /// 　機　能: OperationWindow初期処理
        /// 　引　数: なし
        /// 　戻り値: なし
        /// </summary>
        public OperationWindow()
        {
            try
            {
                InitializeComponent();

                // Passing null matches no button, so all three start released.
                btnPushed(null);

                SetWindowShowPoint();

                // Makes the first Activated event load the buttons.
                mblnFirstShowFlg = true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion
        #region SetWindowShowPoint
        /// <summary>
        /// SetWindowShowPoint
        /// 　機　能: 画面位置設定
        /// 　引　数: なし
        /// 　戻り値: なし
        /// </summary>
        public void SetWindowShowPoint()
        {
            try
            {
                this.Left = 0;
                this.Top = 87;
                this.Width = 200F;
                // Stretches the window from its top edge down to the bottom of the work area; for
                // a work area 1040 high, Height becomes 1040 - 87 = 953.
                this.Height = System.Windows.SystemParameters.WorkArea.Height - Top;

                Thickness _th = new Thickness();
                _th.Left = 0;
                _th.Top = 0;
                _th.Right = 0;
                // Clips the taskbar thumbnail to the top square of the window, as wide as it is
                // tall; with Height 953 and Width 200 the bottom margin is 753.
                _th.Bottom = this.Height - this.Width;

                // TaskbarItemInfo must already be assigned to the window, or this line throws and
                // the catch rethrows to the caller.
                this.TaskbarItemInfo.ThumbnailClipMargin = _th;

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion
        #region イベント処理
        /// <summary>
        /// btnClose_Click
        /// 　機　能: 終了ボタンクリックイベント
        /// 　引　数: sender : イベントが発生したオブジェクト、e : イベント データを格納している RoutedEventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (Common.Operation != null)
                {
                    Common.Operation.Close(); 
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Window_Closing
        /// 　機　能: Windowイベント【Closing】
        /// 　引　数: sender:イベントが発生したオブジェクト、e:イベント データを格納している CancelEventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // While the application is still running, the close is cancelled and the window is
                // only hidden, so the same instance can be shown again.
                if (Common.AppClose == false)
                {
                    e.Cancel = true;
                    this.Visibility = Visibility.Hidden;
                }

                // Set for both a hide and a real close, so a later activation resets position and
                // buttons.
                mblnStatus = true;

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Window_MouseUp
        /// 　機　能: Windowイベント【MouseUp】
        /// 　引　数: sender : イベントが発生したオブジェクト、e : イベント データを格納している MouseButtonEventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                moveWindowFlag = false;

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Title_MouseDown
        /// 　機　能: タイトルイベント【MouseDown】
        /// 　引　数: sender : イベントが発生したオブジェクト、e : イベント データを格納している MouseEventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void Title_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                //マウス左ボタンが押されている場合
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //フォームのドラッグを開始
                    Point pointNow = e.GetPosition(this);
                    // Stored relative to the window, not the screen, so Window_MouseMove can
                    // compare it with later window-relative positions.
                    this.pointMouse = pointNow;
                    this.moveWindowFlag = true;
                }


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Window_MouseMove
        /// 　機　能: Windowイベント【MouseMove】
        /// 　引　数: sender : イベントが発生したオブジェクト、e : イベント データを格納している MouseEventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                //マウス左ボタンが押されている場合
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //ウィンドウを基準としたX軸Y軸の座標を取得
                    Point pointNow = e.GetPosition(this);
                    //このオブジェクト内でドラッグされた場合
                    if (moveWindowFlag)
                    {
                        //ドラッグ先の座標を指定
                        this.Left += pointNow.X - this.pointMouse.X;
                        // Moving the window by the cursor's offset brings the cursor back to the
                        // same window-relative point, so pointMouse stays valid for the whole
                        // drag. Example: a press at (50,10) and a move to (60,14) add 10 to Left
                        // and 4 to Top.
                        this.Top += pointNow.Y - this.pointMouse.Y;
                    }
                }


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        #endregion
        #region btnPushed
        /// <summary>
        /// btnPushed
        /// 　機　能: ボタンの操作状態切替
        /// 　引　数: object
        /// 　戻り値: なし
        /// </summary>
        private void btnPushed(object button)
        {
            try
            {
                // ボタン状態の初期化
                this.btn1.Pushed = false;
                this.btn2.Pushed = false;
                this.btn3.Pushed = false;

                // At most one button ends up pushed. A null argument leaves all three released,
                // and a sender that is not a PushButton makes the cast throw, which is logged.
                if((PushButton)button == this.btn1)
                {
                    this.btn1.Pushed = true;
                }
                if ((PushButton)button == this.btn2)
                {
                    this.btn2.Pushed = true;
                }
                if ((PushButton)button == this.btn3)
                {
                    this.btn3.Pushed = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        #endregion
        /// <summary>
        /// Window_Activated
        /// 　機　能: Windowイベント【Activated】
        /// 　引　数: sender:イベントが発生したオブジェクト、e:イベント データを格納している EventArgs オブジェクト
        /// 　戻り値: なし
        /// </summary>
        private void Window_Activated(object sender, EventArgs e)
        {
            try
            {
                // Runs only after a hide or a minimize. It restores the window, clears the pushed
                // buttons and re-docks the panel, then requests a reload below.
                if (mblnStatus)
                {
                    this.WindowState = WindowState.Normal;

                    btnPushed(null);

                    SetWindowShowPoint();

                    mblnStatus = false;
                    mblnFirstShowFlg = true;
                }
                // The reload runs only on the first activation after construction or after a
                // restore, not on every focus change.
                if (mblnFirstShowFlg)
                {
                    OperatonButtonShow();
                    mblnFirstShowFlg = false;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void Window_StateChanged(object sender, EventArgs e)
        {
            try
            {
                if (WindowState == WindowState.Minimized)
                {
                    // Makes the next activation restore the normal state and re-dock the panel.
                    mblnStatus = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        #region btnボタンクリックイベント
        private void btn1_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                // Index 0 holds btn1's key. The first two arguments are always empty here, so only
                // the key tells the three searches apart.
                Common.GsbSearchShow("", "", OperationKeyNo[0]);
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void btn2_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                Common.GsbSearchShow("", "", OperationKeyNo[1]);

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }


        private void btn3_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                btnPushed(sender);

                Common.GsbSearchShow("", "", OperationKeyNo[2]);
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        #endregion

        public void OperatonButtonShow()
        {
            // Button labels, indexed like OperationKeyNo, filled by the same data call.
            String[] mstrBtnName = new String[3];
            mstrBtnName[0] = "";
            mstrBtnName[1] = "";
            mstrBtnName[2] = "";

            try
            {
                // All buttons are hidden before loading, so a failed or partial load leaves no old
                // buttons visible.
                this.btn1.Visibility = Visibility.Hidden;
                this.btn2.Visibility = Visibility.Hidden;
                this.btn3.Visibility = Visibility.Hidden;

                OperationKeyNo = null;
                // The keys are reset to empty strings on every reload, so keys from an earlier
                // load never stay paired with new labels.
                OperationKeyNo = new String[3];
                OperationKeyNo[0] = "";
                OperationKeyNo[1] = "";
                OperationKeyNo[2] = "";

                // Both arrays are passed by ref, so the callee may fill or replace them. A true
                // result means labels and keys are ready.
                if (Common.AppUma.GetOperationMenuButtonData(ref mstrBtnName, ref OperationKeyNo) == true)
                {
                    for (int i = 0; i <= 2; i++)
                    {
                        // A blank label leaves that slot's button hidden. For example, labels
                        // {"A", "", "C"} show btn1 and btn3 only.
                        if (!(mstrBtnName[i].Trim() == ""))
                        {
                            switch (i)
                            {
                                case 0:
                                    this.btn1.Content = mstrBtnName[i];
                                    this.btn1.Visibility = Visibility.Visible;
                                    break;
                                case 1:
                                    this.btn2.Content = mstrBtnName[i];
                                    this.btn2.Visibility = Visibility.Visible;
                                    break;
                                case 2:
                                    this.btn3.Content = mstrBtnName[i];
                                    this.btn3.Visibility = Visibility.Visible;
                                    break;
                            }
                        }
                    }
                }
                else
                {
                    // When the load fails, "data not found" and "no error" are treated as normal
                    // and nothing is logged.
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            break;
                        default:
                            // For any other status, the error text is logged only when it is not
                            // blank.
                            if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }

                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

    }
}
