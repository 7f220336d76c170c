/*
 * Date picker window that works in one of two modes, chosen by IsVisibleTo before it loads: a
 * single date with one calendar, or a from/to range with two calendars. The caller passes the
 * initial dates in through DateFrom and DateTo. Day clicks and the clear buttons update both the
 * text boxes and those backing fields. IsDateSelect tells whether the window was closed with the
 * OK button. Dragging the title moves the window.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MiroTia;

namespace AnalyzeUma
{
    /// <summary>
    /// DateSelectWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class DateSelectWindow : Window
    {
        private bool moveWindowFlag;
        private Point pointMouse = new Point(-1, -1);
        /// <summary>
        /// Read only in Window_Loaded, so it must be set before the window is shown; changing it
        /// later does not alter the layout.
        /// </summary>
        private bool _IsVisibleTo;
        public bool IsVisibleTo
        {
            get
            {
                return _IsVisibleTo;
            }
            set
            {
                if (_IsVisibleTo != value)
                {
                    _IsVisibleTo = value;
                }
            }
        }

        #region DateFromプロパティ
        /// <summary>
        /// btnDay_Click stores dates here as YYYY/MM/DD text. The setter keeps any string
        /// unchanged, and Window_Loaded passes it to SetDispDate as is.
        /// </summary>
        private string _DateFrom = "";
        public string DateFrom
        {
            get
            {
                return _DateFrom;
            }
            set
            {
                if (_DateFrom != value)
                {
                    _DateFrom = value;
                }
            }
        }
        #endregion

        #region DateToプロパティ
        private string _DateTo = "";
        public string DateTo
        {
            get
            {
                return _DateTo;
            }
            set
            {
                if (_DateTo != value)
                {
                    _DateTo = value;
                }
            }
        }
        #endregion

        #region 日付選択プロパティ
        /// <summary>
        /// There is no setter: btnOK_Click sets it true and btnClose_Click sets it false. It stays
        /// false when the window is closed without pressing OK.
        /// </summary>
        private bool _IsDateSelect;
        public bool IsDateSelect
        {
            get { return _IsDateSelect; }
        }
        #endregion

        #region DateSelectWindow()
        public DateSelectWindow()
        {
            try
            {
                InitializeComponent();
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #region ボタンイベント

        #region btnDay_Click()

        /// <summary>
        /// Handles day clicks from both calendars. e.DayMes is cut as eight digits of year, month
        /// and day into YYYY/MM/DD; a shorter value throws in Substring and is reported by the
        /// catch below.
        /// </summary>
        private void btnDay_Click(object sender, DayClickArgs e)
        {
            try
            {
                Button btnSender = (Button)sender;

                string wstDay = e.DayMes;

                // A button with empty content is ignored, and neither date changes.
                if (btnSender.Content.Equals(""))    //ボタンの中身がなければ終了
                { return; }


                // Only the name dayCalendarFrom fills the start date; any other name fills the end
                // date.
                if (e.Name == "dayCalendarFrom")
                {
                    txtDateFrom.Text = wstDay.Substring(0, 4) + "/" + wstDay.Substring(4, 2) + "/" + wstDay.Substring(6, 2);
                    _DateFrom = txtDateFrom.Text; 
                }
                else
                {
                    txtDateTo.Text = wstDay.Substring(0, 4) + "/" + wstDay.Substring(4, 2) + "/" + wstDay.Substring(6, 2);
                    _DateTo = txtDateTo.Text;
                }

            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }

        }
        #endregion

        #region btnClear_Click()
        private void btnClear_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Button btnSender = (Button)sender;
                string strTag = "To";

                // The To button clears both dates, while any other tag clears only the start date,
                // because the start-date reset below always runs.
                if (strTag == Common.CStrEx(btnSender.Tag, true))
                {
                    _DateTo = "";
                    txtDateTo.Text = "";
                }

                _DateFrom = "";                
                txtDateFrom.Text = "";
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }
        #endregion

        #region 日付確定ボタン
        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Set before Close, so the value is already in place when the window has closed.
                _IsDateSelect = true;
                this.Close();
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }
        #endregion

        #region 閉じるボタン
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                _IsDateSelect = false;
                this.Close();
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }
        #endregion

        #endregion
        
        #region ウィンドウイベント

        #region ウィンドウのドラッグによる移動

        //Windowに対してマウスが移動したときのイベント
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // Moves the window by the pointer's offset from the point grabbed in
                // Title_MouseDown. That point is relative to the window, which moves with the
                // pointer, so the grab point stays fixed; e.g. grabbed at (10,5) and now at
                // (14,7), the window shifts by (4,2) and the pointer is back at (10,5) within it.
                if (e.LeftButton == MouseButtonState.Pressed)      //	マウスの左ボタンが押されているとき
                {
                    Point nowMousePoint = e.GetPosition(this);  //画面上のMouseの位置を取得する

                    if (moveWindowFlag)                         //ウィンドウ移動フラグがTrueなら移動する
                    {
                        this.Left = this.Left + (nowMousePoint.X - pointMouse.X);
                        this.Top = this.Top + (nowMousePoint.Y - pointMouse.Y);
                    }
                }
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }

        //Windowのマウスのボタンを離すときのイベント
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // Releasing any mouse button over the window ends the drag, not only the left one.
                moveWindowFlag = false; //ドラッグの終了
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }

        //Windowのマウスのボタンが押されたとき
        private void Title_MouseDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)       //	マウスの左ボタンが押されているとき
                {
                    Point nowMousePoint = e.GetPosition(this);      //画面上のMouseの位置を取得する
                    pointMouse = nowMousePoint;
                    moveWindowFlag = true;      //ウィンドウ移動フラグをTrueにする
                }
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }

        #endregion

        #region 画面表示時処理
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                //画面表示処理
                if (this.Visibility == Visibility.Visible)
                {
                    //期間選択用の場合は、期間選択用の設定にする
                    if (IsVisibleTo == true)
                    {
                        //タイトルの設定
                        TitleLabel.Content = "対象期間";
                        Title = TitleLabel.Content.ToString();

                        //カレンダーの表示
                        CalendarTo.Visibility = Visibility.Visible;

                        //ボタンの表示 
                        btnClearFrom.Visibility = Visibility.Hidden;
                        btnClearTo.Visibility = Visibility.Hidden;
                        btnOKFrom.Visibility = Visibility.Hidden;

                        // The text boxes are refilled from the backing fields, and the end
                        // calendar is moved to its date only when that date is non-empty.
                        txtDateFrom.Text = _DateFrom;
                        txtDateTo.Text = _DateTo;

                        if (txtDateTo.Text != "")
                        {
                            dayCalendarTo.SetDispDate(_DateTo);
                        }

                    }
                    else
                    {   //期間選択では無い場合
                        // Single-date mode hides the end calendar, narrows the window to 300 so
                        // only the start calendar shows, and relabels the start field.
                        CalendarTo.Visibility = Visibility.Hidden;
                        txtDateFrom.Text = _DateFrom;

                        this.Width = 300;
                        lblYMDFrom.Content = "現在の選択日";
                    }


                    //カレンダー表示処理
                    if (txtDateFrom.Text != "")
                    {
                        // Runs in both modes: the start calendar is positioned on the initial
                        // start date when there is one.
                        dayCalendarFrom.SetDispDate(_DateFrom);
                    }
                    

                }
            }
            catch (Exception exp)
            {
                Common.LM.ExceptionMessage(exp);
            }
        }
        #endregion

        #endregion

    }
}
