/*
 * A custom WPF message box whose caller sets MsgTitle, MsgNaiyou, MsgButton and MsgIcon, calls
 * MsgInit to fill in text, lay out the buttons, load a system icon and center the window, and then
 * shows it. A button click stores a MessageBoxResult that MsgResult exposes and closes the window.
 * Unless the static AppClose flag is set, closing only hides the window, so the instance and its
 * result outlive the click. Dragging the title moves the window through three mouse handlers that
 * share pointMouse and moveWindowFlag. Mouse-handler exceptions go to the static ExceptionMessage
 * callback, and other handler exceptions go to a standard message box.
 */
using System;
using System.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Interop;
using System.Runtime.InteropServices;

namespace AMSMessage
{
    public partial class MsgWindow : Window
    {
        /// <summary>
        /// Drag anchor in window coordinates, recorded by Title_MouseDown and read by
        /// Window_MouseMove; it stays (-1, -1) until the first left press on the title.
        /// </summary>
        private System.Windows.Point pointMouse = new System.Windows.Point(-1, -1);
        private string MsgTitleString = "";
        private string MsgNaiyouString = "";

        [DllImport("gdi32.dll")]
        public static extern bool DeleteObject(IntPtr hObject);

        private const string XamlvbCrLf = "&#xa;";

        // アプリ終了フラグと例外表示（呼出し側のアプリが設定する）
        public static bool AppClose = false;
        /// <summary>
        /// Used only by the three mouse handlers; because they call it with ?.Invoke, a null
        /// callback means their exceptions go no further.
        /// </summary>
        public static Action<Exception> ExceptionMessage = null;

        // メッセージタイトル
        public string MsgTitle
        {
            get { return MsgTitleString; }
            set { MsgTitleString = value; }
        }

        // メッセージ内容
        public string MsgNaiyou
        {
            get { return MsgNaiyouString; }
            set { MsgNaiyouString = value; }
        }

        // ウィンドウ移動
        private bool moveWindowFlag = false;

        // メッセージボックボタン
        private MessageBoxButton MsgBoxBtn;
        /// <summary>
        /// Must be set before MsgInit, which picks visible buttons and the default result from it;
        /// the click handlers read it again to map a click to a result.
        /// </summary>
        public MessageBoxButton MsgButton
        {
            get { return MsgBoxBtn; }
            set { MsgBoxBtn = value; }
        }

        // メッセージボックスアイコン
        private MessageBoxImage MsgBoxIcon;
        /// <summary>
        /// MsgInit shows an icon only for Asterisk, Exclamation, Question and Hand/Error; any other
        /// value leaves ImgIcon's source as it was.
        /// </summary>
        public MessageBoxImage MsgIcon
        {
            get { return MsgBoxIcon; }
            set { MsgBoxIcon = value; }
        }

        // 選択結果
        private MessageBoxResult MsgBoxResult;
        /// <summary>
        /// Read-only: MsgInit stores a default (OK, Cancel or No), which stands if the window
        /// closes without a button click, and each button handler overwrites it.
        /// </summary>
        public MessageBoxResult MsgResult
        {
            get { return MsgBoxResult; }
        }

        /// <summary>
        /// Clearing the text keeps any design-time content from showing before MsgInit fills the
        /// message in.
        /// </summary>
        public MsgWindow()
        {
            try
            {
                //初期化
                InitializeComponent();

                LblMsg.Text = "";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        // 表示項目
        public void MsgInit()
        {
            // Becomes false when the icon value has no matching system icon, so the image
            // conversion below is skipped.
            bool iconOk = true;

            MessageBoxImage MsgBoxIc = MessageBoxImage.None;

            Icon icon = null;

            try
            {
                //メッセージボックスアイコン
                MsgBoxIc = this.MsgBoxIcon;

                // タイトル
                this.Title = MsgTitleString;
                this.TitleLabel.Content = MsgTitleString;

                this.LblMsg.Text = MsgNaiyouString;

                // Number of buttons shown: 1 for OK, 2 for OKCancel and YesNo, 3 for YesNoCancel;
                // it selects the layout case in the switch below.
                int msgno = 0;

                // メッセージボタン
                if (this.MsgBoxBtn == MessageBoxButton.OK)
                {
                    // The lone OK uses the middle button, btnCancel, which is why btnCancel_Click
                    // turns its result into OK for this button set.
                    this.btnYes.Content = "";
                    this.btnCancel.Content = "ＯＫ";
                    this.btnNo.Content = "";
                    this.MsgBoxResult = MessageBoxResult.OK;
                    msgno = 1;
                }
                else if (this.MsgBoxBtn == MessageBoxButton.OKCancel)
                {
                    // Two-button sets use the outer buttons and hide the middle one.
                    this.btnYes.Content = "ＯＫ";
                    this.btnCancel.Content = "";
                    this.btnNo.Content = "キャンセル";
                    this.MsgBoxResult = MessageBoxResult.Cancel;
                    msgno = 2;
                }
                else if (this.MsgBoxBtn == MessageBoxButton.YesNo)
                {
                    this.btnYes.Content = "はい";
                    this.btnCancel.Content = "";
                    this.btnNo.Content = "いいえ";
                    this.MsgBoxResult = MessageBoxResult.No;
                    msgno = 2;
                }
                else if (this.MsgBoxBtn == MessageBoxButton.YesNoCancel)
                {
                    this.btnYes.Content = "はい";
                    this.btnCancel.Content = "キャンセル";
                    this.btnNo.Content = "いいえ";
                    this.MsgBoxResult = MessageBoxResult.No;
                    msgno = 3;
                }

                switch (msgno)
                {
                    case 1:
                        {
                            // OKのみ
                            btnYes.Visibility = Visibility.Hidden;
                            btnCancel.Visibility = Visibility.Visible;
                            btnNo.Visibility = Visibility.Hidden;
                            // Only btnYes's left margin and btnNo's right margin change; 90 in the
                            // two-button case pulls the pair inward, 40 spreads three buttons
                            // wider.
                            btnYes.Margin = new Thickness(40.0, 0.0, 0.0, 5.0);
                            btnNo.Margin = new Thickness(0.0, 0.0, 40.0, 5.0);
                            break;
                        }

                    case 2:
                        {
                            // OKとCANCEL、はいといいえ
                            btnYes.Visibility = Visibility.Visible;
                            btnCancel.Visibility = Visibility.Hidden;
                            btnNo.Visibility = Visibility.Visible;
                            btnYes.Margin = new Thickness(90.0, 0.0, 0.0, 5.0);
                            btnNo.Margin = new Thickness(0.0, 0.0, 90.0, 5.0);
                            break;
                        }

                    default:
                        {
                            // はい、キャンセル、いいえ
                            btnYes.Visibility = Visibility.Visible;
                            btnCancel.Visibility = Visibility.Visible;
                            btnNo.Visibility = Visibility.Visible;
                            btnYes.Margin = new Thickness(40.0, 0.0, 0.0, 5.0);
                            btnNo.Margin = new Thickness(0.0, 0.0, 40.0, 5.0);
                            break;
                        }
                }

                // メッセージボックスアイコン
                if (MsgBoxIcon == MessageBoxImage.Asterisk)             // （情報、注意、通知）
                {
                    MsgBoxIc = MessageBoxImage.Asterisk;
                }
                else if (MsgBoxIcon == MessageBoxImage.Exclamation)     // （警告、注意喚起）
                {
                    MsgBoxIc = MessageBoxImage.Exclamation;
                }
                else if (MsgBoxIcon == MessageBoxImage.Error)           // （致命的なエラー、エラー通知）（Hand同じ）
                {
                    // In WPF, Error, Hand and Stop share one enum value, as do Asterisk with
                    // Information and Exclamation with Warning, so those aliases also match these
                    // branches.
                    MsgBoxIc = MessageBoxImage.Hand;
                }
                else if (MsgBoxIcon == MessageBoxImage.Hand)            // （致命的なエラー、エラー通知）（Error同じ）
                {
                    MsgBoxIc = MessageBoxImage.Hand;
                }

                // Question is absent from the chain above but still arrives here, because MsgBoxIc
                // was copied from MsgBoxIcon at the start; None and other values reach default.
                switch (MsgBoxIc)
                {
                    case MessageBoxImage.Asterisk:      // （情報、注意、通知）
                        icon = System.Drawing.SystemIcons.Asterisk;
                        break;
                    case MessageBoxImage.Exclamation:   // （警告、注意喚起）
                        icon = System.Drawing.SystemIcons.Exclamation;
                        break;
                    case MessageBoxImage.Question:      // （問い合わせ）
                        icon = System.Drawing.SystemIcons.Question;
                        break;
                    case MessageBoxImage.Hand:          // （致命的なエラー、エラー通知）
                        icon = System.Drawing.SystemIcons.Hand;
                        break;
                    default:
                        iconOk = false;
                        break;
                }

                if (iconOk == true)
                {
                    // The clone is what gets disposed after conversion, leaving the shared
                    // SystemIcons object untouched for later calls.
                    icon = (Icon)icon.Clone();
                    ImgIcon.Source = Imaging.CreateBitmapSourceFromHIcon(icon.Handle, System.Windows.Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
                    icon.Dispose();
                }

                // 画面表示位置
                this.Left = (SystemParameters.WorkArea.Width / 2 - this.Width / 2);
                // Together with Left, centers on the work area: with a 1920x1040 work area and a
                // 400x200 window, Left is 960 - 200 = 760 and Top is 520 - 100 = 420.
                this.Top = (SystemParameters.WorkArea.Height / 2 - this.Height / 2);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        // OK
        private void btnYes_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // btnYes shows ＯＫ for OKCancel and はい otherwise, so the result is OK for that set
                // and Yes for YesNo and YesNoCancel.
                MsgBoxResult = MessageBoxResult.Yes;

                if (MsgButton == MessageBoxButton.OKCancel)
                {
                    MsgBoxResult = MessageBoxResult.OK;
                }
                this.Close();
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        // キャンセル
        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // btnCancel is the only button for the OK set and carries the ＯＫ label there, so
                // that case yields OK instead of Cancel.
                MsgBoxResult = MessageBoxResult.Cancel;
                if (MsgBoxBtn == MessageBoxButton.OK)
                {
                    MsgBoxResult = MessageBoxResult.OK;
                }

                this.Close();
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        // いいえ
        private void btnNo_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Sets No for every button set; Close then passes through Window_Closing.
                MsgBoxResult = MessageBoxResult.No;
                this.Close();
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// ウィンドウ閉じる前のイベント
        /// </summary>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // While AppClose is false the close is cancelled and the window is only hidden, so
                // this instance and its MsgResult stay usable and can be shown again after another
                // MsgInit; the caller sets AppClose to true when it needs the window really
                // closed.
                if (AppClose == false)
                {
                    e.Cancel = true;
                    this.Visibility = System.Windows.Visibility.Hidden;
                }
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// ウィンドウ上でのマウスキー押下解除
        /// </summary>
        private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            try
            {
                // Ends any drag; a later move with the button down does nothing until the title is
                // pressed again.
                moveWindowFlag = false;
            }
            catch (Exception ex)
            {
                ExceptionMessage?.Invoke(ex);
            }
        }

        /// <summary>
        /// タイトルでのマウスキー押下
        /// </summary>
        private void Title_MouseDown(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                // Only a left press starts a drag; the point is taken relative to this window,
                // matching the one Window_MouseMove reads.
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    System.Windows.Point p = e.GetPosition(this as IInputElement);
                    pointMouse = p;
                    moveWindowFlag = true;
                }
            }
            catch (Exception ex)
            {
                ExceptionMessage?.Invoke(ex);
            }
        }

        // マウスの移動
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    // Both points are relative to the window, which moves with the drag, so the
                    // offset from the fixed anchor is the distance still to travel. Pressing at
                    // (50, 10) and moving to (58, 7) adds 8 to Left and subtracts 3 from Top,
                    // after which the cursor sits at (50, 10) in the window again.
                    System.Windows.Point p = e.GetPosition(this as IInputElement);
                    if (moveWindowFlag == true)
                    {
                        this.Left = this.Left + (p.X - pointMouse.X);
                        this.Top = this.Top + (p.Y - pointMouse.Y);
                    }
                }
            }
            catch (Exception ex)
            {
                // A move without an active drag, or without the left button, changes nothing.
                ExceptionMessage?.Invoke(ex);
            }
        }
    }
}
