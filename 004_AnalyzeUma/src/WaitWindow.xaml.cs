/*
 * Modal "processing" dialog that blinks a message, runs two horse images across the window and can
 * show a cancel button. A 100 ms DispatcherTimer drives everything. On each tick it closes the
 * window once Common.WaitWindowOpenFlg is false, and applies any change to CancelUse by resizing.
 * It then toggles the message and advances both UmaInfo images, choosing new horses once both have
 * crossed. While the app is not shutting down, a close request hides and resets the window
 * instead, so the same instance can be shown again through ShowWaitDialog. Callers read CancelFlag
 * to see whether cancel was pressed; this class itself only ever sets it to true.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.ComponentModel;
using System.Windows.Threading;
using UmaJVData;

namespace AnalyzeUma
{
    /// <summary>
    /// WaitWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class WaitWindow : Window
    {
        //ウィンドウの移動状態フラグ
        private bool moveWindowFlag;
        //処理中表示用タイマー
        private System.Windows.Threading.DispatcherTimer disStProcessTimer;
        //ウィンドウの座標
        private Point pointMouse = new Point(-1,-1);
        //メッセージ点滅用フラグ
        private bool blinkFlag = true;
        //メッセージ点滅用カウンタ
        private int blinkCount;
        //使用する馬のイメージ情報
        private UmaInfo[] umaInfo;
        //キャンセル使用フラグ
        private bool cancelUse = true;
        //キャンセルボタン押下フラグ
        private bool cancelFlag = false;
        //キャンセルボタン使用状態管理用フラグ
        private bool cancelUseNow = true;
        //メッセージ表示用変数
        private string strMessage = "処理中";
        //ランダム出力用
        static System.Random randUma = new System.Random();
        //馬画像の配列
        static private string[] selectUmaInfo = {
                                                   "imageUma1",
                                                   "imageUma2",
                                                   "imageUma3",
                                                   "imageUma4",
                                                   "imageUma5",
                                                   "imageUma6",
                                                   "imageUma7",
                                                   "imageUma8",
                                                   "imageYuuma"
                                               };
        /// <summary>
        /// キャンセルボタン使用可否
        /// </summary>
        public bool CancelUse
        {
            // The setter only stores the value. The timer compares it with the last applied state
            // on its next tick and then calls SetWindowShowPoint, so the button appears or
            // disappears up to one tick later.
            set
            { cancelUse = value; }
            get
            { return cancelUse; }
        }
        /// <summary>
        /// 表示メッセージ
        /// </summary>
        public string Messege
        {
            // Read by ProcessTimerMessageInit and each time the blink turns the message back on. A
            // new value set while the window is showing therefore appears at the next blink-on, or
            // when the window is shown again.
            set
            { strMessage = value; }
            get
            { return strMessage; }
        }
        /// <summary>
        /// キャンセル押下状態
        /// </summary>
        public bool CancelFlag
        {
            // Set to true by the cancel button handler. This class never resets it, so a caller
            // reusing the window has to clear it.
            set
            { cancelFlag = value; }
            get
            { return cancelFlag; }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public WaitWindow()
        {
            try
            {
                // The first initialization passes initFlag true. This hides both horse images
                // without touching umaInfo, and lays the window out at height 200 with the cancel
                // area hidden, whatever CancelUse holds.
                InitializeComponent();
                //共通イベント設定
                Common.WindowLoadedEventHandler(this);
                //馬イメージ情報の作成
                umaInfo = new UmaInfo[2];
                //タイマー情報の初期化（初期化なので画像・メッセージ表示はなし） 
                this.ProcessTimerInit(true);
                //ウィンドウ表示位置設定
                this.SetWindowShowPoint(true,true);
                //タイマーイベント定義
                disStProcessTimer = new System.Windows.Threading.DispatcherTimer(System.Windows.Threading.DispatcherPriority.Normal);
                // 100 ms per tick. All blink timings and horse speeds count in ticks, so ten ticks
                // are about one second.
                disStProcessTimer.Interval = new System.TimeSpan(0,0,0,0,100);
                disStProcessTimer.Tick += new EventHandler(this.disStProcessTimer_Tick);
            }
            catch (Exception e)
            {
                System.Windows.MessageBox.Show(e.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }

        }
        /// <summary>
        /// メソッド：ShowDialog前の準備＆実行
        /// </summary>
        public void ShowWaitDialog()
        {
            // The order matters. The message is reset and two random horses are chosen, the cancel
            // layout for the current CancelUse is applied, and the timer is started before
            // ShowDialog blocks this call.
            try
            {
                //タイマー情報の再初期化
                this.ProcessTimerInit();
                //ウィンドウの表示位置のチェック
                this.SetWindowShowPoint();
                //タイマーの開始
                disStProcessTimer.Start();
                //画面表示
                this.ShowDialog();

            }
            catch (Exception e)
            {
                System.Windows.MessageBox.Show(e.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        /// <summary>
        /// ウィンドウの表示位置のチェック
        /// </summary>
        /// <returns>なし</returns>
        public void SetWindowShowPoint(bool initFlag = false,bool posFlag = true)
        {
            // With the cancel button in use (and not initializing), the window is 240 high with
            // the button grid shown; otherwise it is 200 high with the grid hidden. When posFlag
            // is set and the height actually changes, Top shifts by half the 40 px difference.
            // Going from 200 to 240 moves the window up 20, so its vertical centre stays put.
            try
            {
                if (cancelUse && !initFlag)
                {
                    //キャンセルボタン使用時の場所調整
                    if ((posFlag == true && this.Height != 240))
                    {
                        this.Top -= 20;
                    }
                    this.GridButton.Visibility = Visibility.Visible;
                    this.Height = 240;

                }
                else
                {
                    //キャンセルボタン未使用時の場所調整
                    if ((posFlag == true && this.Height != 200))
                    {
                        this.Top += 20;
                    }
                    this.GridButton.Visibility = Visibility.Hidden;
                    // During initialization Height is first set to 199, so the following
                    // assignment of 200 is always a change of value.
                    if (initFlag)
                        this.Height = 199;
                    this.Height = 200;
                }
                // Records the layout actually applied, which the timer compares against CancelUse
                // on each tick.
                cancelUseNow = cancelUse;
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            try
            {
                // While the app is not shutting down and the window is visible, the close is
                // cancelled. Instead the timer stops, the message and images go back to their
                // first-time state, the cancel area is hidden and the window is hidden, ready for
                // ShowWaitDialog. During shutdown, or when already hidden, the close proceeds.
                if (!Common.AppClose&&this.Visibility != Visibility.Hidden)
                {
                    e.Cancel = true;
                    this.disStProcessTimer.Stop();
                    this.ProcessTimerInit(true);
                    //ウィンドウの表示位置のチェック
                    this.SetWindowShowPoint(true);
                    this.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception err)
            {
                System.Windows.MessageBox.Show(err.ToString(), "エラーメッセージ", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                this.moveWindowFlag = false;
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        private void Title_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // Same drag logic as the version window. The grab point is kept relative to
                    // the window, and Window_MouseMove shifts Left and Top by the cursor's offset
                    // from it.
                    Point p = e.GetPosition(this);
                    this.pointMouse = p;
                    this.moveWindowFlag = true;
                }
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }

        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    Point p = e.GetPosition(this);
                    if (this.moveWindowFlag == true)
                    {
                        this.Left = this.Left + (p.X - this.pointMouse.X);
                        this.Top = this.Top + (p.Y - this.pointMouse.Y);
                    }
                }
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }

        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Only records the press. The operation being waited on has to poll CancelFlag and
                // stop by itself.
                this.cancelFlag = true;
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        /// <summary>
        /// タイマー情報の再初期化
        /// </summary>
        /// <param name="initFlag">ウィンドウの初回時の処理かどうか</param>
        /// <returns>なし</returns>
        private void ProcessTimerInit(bool initFlag = false )
        {
            // The message is reset first, then the images. With initFlag true the images are only
            // hidden, and the two UmaInfo entries keep whatever state they had.
            try
            {
                //メッセージ・フラグの初期化
                this.ProcessTimerMessageInit(initFlag);
                //画像・フラグの初期化
                this.ProcessTimerImageInit(initFlag);
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        /// <summary>
        /// メッセージ表示用情報の再初期化
        /// </summary>
        /// <param name="initFlag">ウィンドウの初回時の処理かどうか</param>
        /// <returns>なし</returns>
        private void ProcessTimerMessageInit(bool initFlag = false )
        {
            try
            {
                // Restores black text and the current message, and restarts the blink in its shown
                // phase with a zero count.
                MessageLabel.Foreground = Brushes.Black;
                //メッセージ表示
                this.MessageLabel.Content = this.strMessage;
                //メッセージ点滅用フラグ・カウンタの再セット
                blinkFlag = true;
                blinkCount = 0;
            }
            catch (Exception e)
            {
                Common.LM.ExceptionMessage(e);
            }
        }
        /// <summary>
        /// 馬画像イメージ情報の再初期化
        /// </summary>
        /// <param name="initFlag">ウィンドウの初回時の処理かどうか</param>
        /// <returns>なし</returns>
        private void ProcessTimerImageInit(bool initFlag = false )
        {
            // For each horse, InitInfo clears the Source and places the image just outside its
            // starting edge before the randomly chosen resource is assigned. Only then is the
            // image made visible, so it never shows the previous horse at the old spot.
            // FindResource throws if the key is missing, and that is caught below.
            try
            {
                //ウィンドウの初回処理ではない場合は馬を2頭表示
                if (initFlag == false)
                {
                    //再表示のためイメージ情報を真っ白に
                    this.umaInfo[0].InitInfo(this.MessageImage1,this.GridImage1.Width);
                    //ランダムで画像を取得
                    this.MessageImage1.Source = this.FindResource(selectUmaInfo[umaInfo[0].SelectUma]) as BitmapImage;
                    //再表示も完了したら表示します。
                    this.MessageImage1.Visibility = Visibility.Visible;

                    //再表示のためイメージ情報を真っ白に
                    this.umaInfo[1].InitInfo(this.MessageImage2,this.GridImage2.Width);
                    //ランダムで画像を取得
                    this.MessageImage2.Source = this.FindResource(selectUmaInfo[umaInfo[1].SelectUma]) as BitmapImage;
                    //再表示も完了したら表示します。
                    this.MessageImage2.Visibility = Visibility.Visible;
                }
                else
                {
                    //初回の場合は表示しない
                    this.MessageImage1.Visibility = Visibility.Hidden;
                    //初回の場合は表示しない
                    this.MessageImage2.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception e)
            {
                Common.LM.ExceptionMessage(e);
            }
        }
        /// <summary>
        /// ウィンドウ表示中は定期的実行が必要な処理(メッセージ点滅用・キャンセルボタン操作可否設定・馬画像情報の再設定)
        /// </summary>
        private void disStProcessTimer_Tick(object sender, EventArgs e)
        {
            // When the shared flag is cleared, Close is requested. Window_Closing normally turns
            // that into a hide and stops the timer, but the rest of this tick still runs.
            try
            {
                //処理の完了した場合はウィンドウを閉じます。
                if (Common.WaitWindowOpenFlg == false)
                {
                    //ウィンドウ表示完了フラグがない場合は閉じる
                    this.Close();
                    
                }
                //キャンセルボタン使用可否の確認
                if (cancelUseNow != cancelUse)
                {
                    //ウィンドウの表示位置のチェック
                    this.SetWindowShowPoint();
                }
                //メッセージ点滅カウンタのインクリメント
                blinkCount++;
                // blinkCount is incremented before these checks, counting ticks in the current
                // phase. The message stays for ten ticks (about 1 s) and stays blank for three
                // ticks (about 0.3 s).
                if (blinkFlag == false)
                {
                    //0.3秒後にメッセージを再表示
                    if (blinkCount >= 3)
                    {
                        //メッセージ表示
                        this.MessageLabel.Content = this.strMessage;
                        //メッセージ点滅用フラグ
                        blinkFlag = true;
                        //メッセージ点滅用カウンタの再セット
                        blinkCount = 0;
                    }
                }
                else
                {
                    //1秒後にメッセージを非表示
                    if (blinkCount >= 10)
                    {
                        //メッセージ非表示
                        this.MessageLabel.Content = "";
                        //メッセージ点滅用フラグ
                        blinkFlag = false;
                        //メッセージ点滅用カウンタの再セット
                        blinkCount = 0;
                    }
                }
                // Both horses are advanced every tick. MoveImage returns false, without moving,
                // once a horse's position exceeds the window width. A horse that finishes first
                // waits off to the side, and only when both have finished are new horses chosen
                // and both restarted.
                bool moveOver1 = umaInfo[0].MoveImage(this.Width);
                bool moveOver2 = umaInfo[1].MoveImage(this.Width);
                if (moveOver1 == false && moveOver2 == false)
                {
                    this.ProcessTimerImageInit(false);
                }

            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }

        }

        private void MessageImage_MouseDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // A left click adds 2 pixels per tick to the clicked horse's speed and a right
                // click subtracts 2. ChangeMove never lets the speed fall below 2 and has no upper
                // limit. Any sender other than MessageImage1 adjusts the second horse. Because
                // umaInfo is an array of structs, these calls change the stored elements
                // themselves, not copies.
                if (e.ChangedButton == MouseButton.Left)
                {
                    //マウス左クリックで移動速度アップ
                    if (sender == this.MessageImage1)
                        umaInfo[0].ChangeMove(2);
                    else
                        umaInfo[1].ChangeMove(2);
                    }
                else if (e.ChangedButton == MouseButton.Right)
                {
                    //マウス右クリックで移動速度ダウン
                    if (sender == this.MessageImage1)
                        umaInfo[0].ChangeMove(-2);
                    else
                        umaInfo[1].ChangeMove(-2);
                }
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        /// <summary>
        /// 馬の情報
        /// </summary>
        struct UmaInfo
        {
            /// <summary>
            /// 表示する画像の番号
            /// </summary>
            public int SelectUma
            { set; get; }
            /// <summary>
            /// 表示位置のX座標　
            /// </summary>
            public double ImagePosX
            { set; get; }
            /// <summary>
            /// X軸移動速度
            /// </summary>
            public double ImageMoveX
            { set; get; }
            /// <summary>
            /// 表示エリアの大きさ
            /// </summary>
            private double AreaWidth;
            /// <summary>
            /// 画像イメージ
            /// </summary>
            private System.Windows.Controls.Image ImageObj;
            /// <summary>
            /// イメージ情報の初期化
            /// </summary>
            /// <param name="objImage">表示する画像イメージ</param>
            /// <param name="gridWidth">馬の表示エリア</param>
            public void InitInfo(System.Windows.Controls.Image objImage, double gridWidth)
            {
                // The horse is picked with Random.Next(0, 9), whose upper bound is excluded, so
                // every one of the nine resource keys can come up. The start position is minus the
                // image width, so the image begins entirely outside the area, with a speed of 5 px
                // per tick.
                this.ImageObj = objImage;
                this.AreaWidth = gridWidth;
                //表示する馬をランダムで取得
                SelectUma = randUma.Next(0, selectUmaInfo.Length);
                //X座標の初期値設定
                ImagePosX = -ImageObj.Width;
                //移動速度の初期値設定
                ImageMoveX = 5;
                 //非表示の設定
                ImageObj.Source = null;
               //画像情報の設定
                if (SelectUma == 8)
                {
                    // Index 8, the last key, is anchored left with a left margin measured from the
                    // far side; all other horses are anchored right. At the start the position
                    // equals minus the width, so the margin is the whole area width. For example,
                    // with a 300-wide area and a 60-wide image the margin is 300 - (60 - 60) =
                    // 300, which puts the image just past the edge.
                    ImageObj.HorizontalAlignment = HorizontalAlignment.Left;
                    ImageObj.Margin = new Thickness(AreaWidth - (ImageObj.Width + ImagePosX), 0, 0, 0);
                }
                else
                    {
                    ImageObj.HorizontalAlignment = HorizontalAlignment.Right;
                    ImageObj.Margin = new Thickness(0, 0, AreaWidth - (ImageObj.Width + ImagePosX), 0);
                }
            }
            /// <summary>
            /// 画像の移動処理
            /// </summary>
            /// <param name="winWidth">ウィンドウの幅(当画像が移動時の馬の移動範囲に使用)</param>
            /// <returns>false:右端に到達し当処理を終了/true:移動中</returns>
            public bool MoveImage(double winWidth)
            {
                //右端に到達した場合は処理終了
                if (ImagePosX > winWidth)
                {
                    // The end test uses the window width passed in, not AreaWidth. With a 400-wide
                    // window, a 60-wide image and speed 5, the position goes from -60 to 405 in 93
                    // ticks, about 9.3 s.
                    return false;
                }
                //X座標に移動量を加算
                ImagePosX = ImagePosX + ImageMoveX;
                // Index 8 travels right to left: once its position is non-negative it is anchored
                // right with a right margin equal to the position. The other horses mirror this
                // and travel left to right.
                if (SelectUma == 8)
                {
                    // While the position is negative, the image is still partly outside its
                    // starting edge and is placed from the opposite side. At position 0 both
                    // formulas place the image touching the edge, so switching between them causes
                    // no jump.
                    if (ImagePosX < 0)
                    {
                        //位置調整
                        ImageObj.HorizontalAlignment = HorizontalAlignment.Left;
                        ImageObj.Margin = new Thickness(AreaWidth - (ImageObj.Width + ImagePosX), 0, 0, 0);
                    }
                    else
                   {
                        //位置調整
                        ImageObj.HorizontalAlignment = HorizontalAlignment.Right;
                        ImageObj.Margin = new Thickness(0, 0, ImagePosX, 0);
                    }
                }
                else
                {
                    // Same two phases for the left-to-right horses. The right margin AreaWidth -
                    // (Width + position) slides the image in from the left until the position
                    // reaches 0, after which the left margin equals the position.
                    if (ImagePosX < 0)
                    {
                        //画像情報の設定
                        ImageObj.HorizontalAlignment = HorizontalAlignment.Right;
                        ImageObj.Margin = new Thickness(0, 0, AreaWidth - (ImageObj.Width + ImagePosX), 0);
                    }
                    else
                    {
                        //位置調整
                        ImageObj.HorizontalAlignment = HorizontalAlignment.Left;
                        ImageObj.Margin = new Thickness(ImagePosX, 0, 0, 0);
                    }
                }

                return true;
            }
            /// <summary>
            /// 馬の移動速度調整（左クリックなら＋右クリックならーの値を設定）
            /// </summary>
            /// <param name="addValue">移動量の調整値</param>
            public void ChangeMove(double addValue)
            {
                //馬の移動量に加算
                ImageMoveX = ImageMoveX + addValue;
                //2未満にはしない
                if (ImageMoveX < 2)
                    ImageMoveX = 2;
            }
        }
    }
}
