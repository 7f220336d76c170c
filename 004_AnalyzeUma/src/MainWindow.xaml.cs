/*
 * Main toolbar window of the application. It stretches to the full width of the work area at the
 * top-left corner of the screen and gives buttons that show the shared child windows kept in
 * Common, close them all, open the settings, download and favorite-setting dialogs, show the help
 * file, and exit. The constructor blocks until background startup reports it has finished.
 * Window_Loaded then creates the reusable child windows and subscribes to display changes, and
 * Window_Closing unsubscribes and shuts the application down. Dragging is done by hand: the title
 * mouse-down, window mouse-move and mouse-up handlers share moveWindowFlag and pointMouse.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;
using BriraRen;
using AmsPrint;
using JvLinkConnect;
using System.Security.Permissions;

namespace AnalyzeUma
{
    /// <summary>
    /// MainWindow.xaml の相互作用ロジック
    /// </summary>
    /// 
    public partial class MainWindow : Window
    {
        /// <summary>
        /// True only between a left press on the title and the next mouse-up anywhere in the
        /// window; Window_MouseMove moves the window only while it is set.
        /// </summary>
        private bool moveWindowFlag;
        /// <summary>
        /// Cursor position relative to this window at the moment of the title press; it stays
        /// (-1,-1) until the first press.
        /// </summary>
        private Point pointMouse = new Point(-1, -1);
        public MainWindow()
        {
            try
            {
                // Checked before InitializeComponent, so when the close flag is already set no
                // controls are built and the constructor returns at once.
                if (Common.AppClose == true)      //アプリ終了フラグの確認
                {
                    //アプリケーション終了
                    Application.Current.Shutdown();
                    return;
                }
                InitializeComponent();
                SetWindowShowPoint();

                //===========================================
                // バックグラウンド処理の終了待ち・・
                //===========================================
                Common.StartProcessing = false;     //初期設定処理画面Close
                // Spins on the constructor's thread, with no sleep, until background startup sets
                // StartProseccEndFlg; construction and showing of the window wait on it.
                do
                {
                } while (!Common.StartProseccEndFlg);
            }
            catch (Exception err)
            {
                // Errors here are reported and construction ends normally, so the window may still
                // be shown.
                Common.LM.ExceptionMessage(err);
            }
        }

        public void SetWindowShowPoint()
        {
            try
            {
                // Pins the window to the top-left corner; height is left as set in XAML.
                Left = 0;
                Top = 0;

                // WorkArea excludes the taskbar. This is called again from
                // SystemEvents_DisplaySettingsChanged, so a resolution change re-stretches the
                // strip.
                Width = SystemParameters.WorkArea.Width;
                // The taskbar thumbnail shows only the leftmost 300 pixels: with a width of 1920
                // the right margin is 1620, leaving a strip 300 wide.
                TaskbarItemInfo.ThumbnailClipMargin = new System.Windows.Thickness
                {
                    Left = 0,
                    Top = 0,
                    Right = (this.Width) - 300,
                    Bottom = 0
                };
            }
            catch (Exception ex)
            {
                // Rethrows to the caller, whose own catch reports the error.
                throw ex;
            }
        }

        private void btn1_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Menu is created once in Window_Loaded and reused, so it is null until the window
                // has loaded. Show plus Activate bring it back to the front even when it was only
                // hidden.
                if (Common.Menu != null)
                {
                    Common.Menu.ShowActivated = true;
                    Common.Menu.Show();
                    Common.Menu.Activate();
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }


        private void btn2_Click(object sender, RoutedEventArgs e)
        {
            // Four slots filled by reference; empty-string defaults keep the Trim checks below
            // working if the call leaves them untouched.
            string[] typeMenu = new string[] { "", "", "", "" };
            string[] dataMenu = new string[] { "", "", "", "" };

            try
            {
                if (Common.Favorite != null)
                {
                    //初期表示処理はしないでメニューの登録データのみを読込
                    if (Common.AppUma.GetFavoriteMenuButtonData(ref typeMenu, ref dataMenu) == false)
                    {
                        // A false return is sorted by error status: NO_ERR shows nothing, a
                        // not-found status shows an information box, and any other status is
                        // logged only when its text is non-blank. In every case execution goes on
                        // to the blank-slot check below.
                        switch (Common.AppUma.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                break;
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                Common.LM.MsgBox("お気に入りデータはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                                break;
                            default:
                                if (Common.AppUma.BriraRenErrString.Trim().Equals("") == false)
                                {
                                    Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                                }
                                break;
                        }
                    }
                    // Only the first three slots are tested. When all three are blank the window
                    // is not shown.
                    if (typeMenu[0].Trim().Equals("") && typeMenu[1].Trim().Equals("") && typeMenu[2].Trim().Equals(""))
                    {
                        Common.LM.MsgBox("お気に入りデータはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                        return;
                    }

                    Common.Favorite.ShowActivated = true;
                    Common.Favorite.Show();
                    Common.Favorite.Activate();
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void btn3_Click(object sender, RoutedEventArgs e)
        {
            string[] typeMenu = new string[] { "", "", "", "" };
            string[] dataMenu = new string[] { "", "", "", "" };

            try
            {
                // Same flow as btn2_Click, but for the operation-history window and its menu data.
                if (Common.Operation != null)
                {
                    //初期表示処理はしないでメニューの登録データのみを読込
                    if (Common.AppUma.GetOperationMenuButtonData(ref typeMenu, ref dataMenu) == false)
                    {
                        switch (Common.AppUma.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                                break;
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                Common.LM.MsgBox("操作履歴データはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                                break;
                            default:
                                if (Common.AppUma.BriraRenErrString.Trim().Equals("") == false)
                                {
                                    Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                                }
                                break;
                        }
                    }
                    if (typeMenu[0].Trim().Equals("") && typeMenu[1].Trim().Equals("") && typeMenu[2].Trim().Equals(""))
                    {
                        Common.LM.MsgBox("操作履歴データはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                        return;
                    }

                    Common.Operation.ShowActivated = true;
                    Common.Operation.Show();
                    Common.Operation.Activate();
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void btn4_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Each window is null-checked because Search and Map are not created in
                // Window_Loaded, and the others exist only after it runs.
                if (Common.Menu != null)
                {
                    Common.Menu.Close();
                }
                if (Common.Favorite != null)
                {
                    Common.Favorite.Close();
                }
                if (Common.Operation != null)
                {
                    Common.Operation.Close();
                }

                if (Common.Search != null)
                {
                    Common.Search.Close();
                }

                if (Common.Answer != null)
                {
                    Common.Answer.Close();
                }

                if (Common.Map != null)
                {
                    Common.Map.Close();
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The flag is set before Close so other code reading AppClose sees that the
                // application is ending. Close raises Window_Closing, which shuts the application
                // down.
                Common.AppClose = true;
                Common.GsbAnalyzeUmaClose();
                Close();
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // SystemEvents is static and keeps a reference to its handlers, so the handler is
                // removed before shutdown. Shutdown ends the application even though child windows
                // are still open.
                Microsoft.Win32.SystemEvents.DisplaySettingsChanged -= new EventHandler(SystemEvents_DisplaySettingsChanged);
                Application.Current.Shutdown();
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void SystemEvents_DisplaySettingsChanged(object sender, EventArgs e)
        {
            try
            {
                //self
                SetWindowShowPoint();
                //child
                Common.Menu.SetWindowShowPoint();
                // The children are updated in this order without null checks. If one is null the
                // exception is caught here and the children after it keep their old size.
                Common.Favorite.SetWindowShowPoint();
                Common.Operation.SetWindowShowPoint();
                Common.Search.SetWindowShowPoint();
                Common.Answer.SetWindowShowPoint();
                Common.Map.SetWindowShowPoint();
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Window_StateChanged(object sender, EventArgs e)
        {
            try
            {
                // Minimizing the main window puts the Menu window back to Normal rather than
                // minimizing it too.
                if (WindowState == WindowState.Minimized)
                {
                    Common.Menu.WindowState = WindowState.Normal;
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void btn6_Click(object sender, RoutedEventArgs e)
        {
            // The dialog is created before the try block so the finally block can always close it.
            ConfigSetWindow ConfigSet = new ConfigSetWindow(1);
            try
            {
                ConfigSet.ShowDialog();
                bool Status = ConfigSet.Status;

                // A false Status after the modal dialog returns leads to an error message,
                // deletion of the application database, and the same exit sequence as the exit
                // button.
                if (Status == false)
                {
                    Common.LM.MsgBox(Common.SYSTEM_ERR_MESSAGE2, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    Common.AppUma.GfnAnalyzeUmaAppDbDelete();

                    Common.AppClose = true;
                    Common.GsbAnalyzeUmaClose();
                    Close();

                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
            finally
            {
                // Closing after ShowDialog has returned releases the dialog whether or not an
                // exception occurred.
                ConfigSet.Close();
                ConfigSet = null;
            }
        }

        private void btn7_Click(object sender, RoutedEventArgs e)
        {
            JvLinkDllWindow JvLinkDLLWindow = null;
            bool dbConvertFlag;

            try
            {
                // The download dialog is configured with the JRA-VAN directory and SID from
                // Common, and with database conversion switched off and no conversion message.
                JvLinkDLLWindow = new JvLinkDllWindow(Common.JRAVAN_NAME, false, false);
                JvLinkDLLWindow.DbPath = Common.AppJRAVAN.JRA_VAN_DIRECTORY;
                JvLinkDLLWindow.JvLinkSID = Common.AppJRAVAN.JVLINK_SID;
                JvLinkDLLWindow.DbConvertExecuteFlg = false;
                JvLinkDLLWindow.DbConvertMsgType = clsDbCreate.eDbConvertMsgType.None;
                JvLinkDLLWindow.ShowDialog();
                // Read only after the modal dialog has been closed by the user.
                dbConvertFlag = JvLinkDLLWindow.DownLoadExecuteResult;

            }
            catch (Exception err)
            {
                throw err;
            }
            finally
            {
                JvLinkDLLWindow.Close();
                JvLinkDLLWindow = null;
            }
        }

        private void btn8_Click(object sender, RoutedEventArgs e)
        {
            FavoriteSettingWindow FavoriteSetting = null;
            string[] type = new string[] { "", "", "", "" };
            string[] data = new string[] { "", "", "", "" };


            try
            {
                // Same favorite-data check as btn2_Click. The settings dialog opens only when at
                // least one of the first three slots is non-blank.
                if (Common.AppUma.GetFavoriteMenuButtonData(ref type, ref data) == false)
                {
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            break;
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                            Common.LM.MsgBox("お気に入りデータはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                            break;
                        default:
                            if (Common.AppUma.BriraRenErrString.Trim().Equals("") == false)
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }
                            break;
                    }
                }
                if (type[0].Trim().Equals("") && type[1].Trim().Equals("") && type[2].Trim().Equals(""))
                {
                    Common.LM.MsgBox("お気に入りデータはありません。", MessageBoxImage.Asterisk, MessageBoxButton.OK, "情報");
                    return;
                }

                FavoriteSetting = new FavoriteSettingWindow();
                FavoriteSetting.ShowDialog();
                // ShowDialog blocks until the user closes the dialog, so Close runs on a window
                // that has already finished.
                FavoriteSetting.Close();
            }
            catch (Exception err)
            {
                // Unlike the other handlers, errors here show the full exception text in a plain
                // MessageBox instead of going through LM.
                System.Windows.MessageBox.Show(err.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                FavoriteSetting = null;
            }
        }

        private void btn9_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                //AmsLibクラスを使用しているexeのパスを取得
                System.Reflection.Assembly myAssembly = System.Reflection.Assembly.GetExecutingAssembly();

                //実行ファイル(exe)があるディレクトリのフルパスを取得
                string strPath = System.IO.Path.GetDirectoryName(myAssembly.Location);
                // The help file is looked up next to the running executable and opened through a
                // file URL, with no owner control.
                System.Windows.Forms.Help.ShowHelp(null, "file://" + strPath + "/AnalyzeUma.chm");

            }
            catch (Exception err)
            {
                System.Windows.MessageBox.Show(err.ToString()
                    , "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // Any mouse-up inside the window ends the drag, even one that did not start on the
                // title.
                moveWindowFlag = false;
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Title_MouseDown(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                // A drag starts only on a left-button press; other buttons leave the flag
                // unchanged.
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    Point point = e.GetPosition(this);
                    pointMouse = point;
                    moveWindowFlag = true;
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    Point point = e.GetPosition(this);

                    // The window moves by the cursor's offset from the press point. Both points
                    // are relative to the window, and the window follows the cursor, so the offset
                    // stays small. For example, a press at (100,10) and a move to (105,12) give
                    // Left +5 and Top +2.
                    if (moveWindowFlag == true)
                    {
                        //ウィンドウ位置設定
                        Left += point.X - pointMouse.X;
                        Top += point.Y - pointMouse.Y;
                    }
                }
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                // Activating and then switching Topmost on and off brings the window to the front
                // without leaving it always on top.
                Activate();
                Topmost = true;
                Topmost = false;
                // Paired with the removal in Window_Closing.
                Microsoft.Win32.SystemEvents.DisplaySettingsChanged += new EventHandler(SystemEvents_DisplaySettingsChanged);
                // Registers this window as the application's main window.
                Application.Current.MainWindow = this;

                //メニュー・お気に入り・操作履歴・回答の画面（閉じても隠すだけで使い回す）
                Common.Menu = new MenuWindow();
                // These windows are created only after the constructor's wait has finished. Search
                // and Map are not created here.
                Common.Favorite = new FavoriteWindow();
                Common.Operation = new OperationWindow();
                Common.Answer = new AnswerWindow();
            }
            catch (Exception err)
            {
                Common.LM.ExceptionMessage(err);
            }
        }
    }
}
