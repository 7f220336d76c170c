/*
 * A month-view calendar control that lays out 42 day buttons in a Monday-first six-week grid and
 * raises DayClick and DayMouseMove with the chosen day as a year-month-day string. The displayed
 * month is kept in _NowDateTime. The previous/next month and year buttons, the today button and
 * SetDispDate all shift it through SetYearMonth, then redraw the grid with SetDaysButton.
 * GetCalendarDate turns a button back into a date string. The blnDayClick and blnDayMouseMove
 * flags make hover events stop after a click until ClickClear is called.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using AnalyzeUma;

namespace MiroTia
{
    /// <summary>
    /// Calendar.xaml の相互作用ロジック
    /// </summary>
    public partial class Calendar : UserControl
    {
        /// <summary>
        /// Handlers receive the day button as sender and a DayClickArgs carrying this control's
        /// Name and the date string.
        /// </summary>
        public delegate void MyClickHandler(object sender, DayClickArgs dla);

        public event MyClickHandler DayClick;
        public event MyClickHandler DayMouseMove;
        /// <summary>
        /// The 42 day buttons (six weeks of seven days) in grid order, with Monday first on each
        /// row.
        /// </summary>
        private List<Button> _buttonsDay;
        /// <summary>
        /// Once true, hover events are no longer raised; only ClickClear resets it.
        /// </summary>
        private bool blnDayClick = false;
        private bool blnDayMouseMove = false;

        /// <summary>
        /// Holds the displayed month; only its Year and Month are used, and it starts at the month
        /// of construction.
        /// </summary>
        private DateTime _NowDateTime = DateTime.Now;

        public Calendar()
        {
            try
            {
                InitializeComponent();
                // The header button shows the year as four digits and the month as two, followed
                // by the year and month characters.
                this.btnToday.Content = _NowDateTime.Year.ToString("0000") + "年" + _NowDateTime.Month.ToString("00") + "月";
                this.SetListButtonDay();
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Lets the owner re-enable hover events after a click has turned them off.
        /// </summary>
        public void ClickClear() 
        {
            blnDayClick = false;
            blnDayMouseMove = false;
        }

        public void SetDispDate(string setDate) 
        {
            // The string is converted to a date, and the month gap from the displayed month is
            // applied so the grid jumps straight to that month.
            DateTime tempDate = Convert.ToDateTime(setDate);
            this.SetYearMonth(Common.MonthDiff(_NowDateTime, tempDate));
            this.SetDaysButton();
        }

        /// <summary>
        /// ボタン配列のセット
        /// </summary>
        private void SetListButtonDay()
        {
            try
            {
                // The null check ensures the Click and MouseMove handlers are attached only once,
                // even if this is called again.
                if (this._buttonsDay == null)
                {
                    this._buttonsDay = new List<Button>();
                    this._buttonsDay.Add(this.btn01);
                    this._buttonsDay.Add(this.btn02);
                    this._buttonsDay.Add(this.btn03);
                    this._buttonsDay.Add(this.btn04);
                    this._buttonsDay.Add(this.btn05);
                    this._buttonsDay.Add(this.btn06);
                    this._buttonsDay.Add(this.btn07);
                    this._buttonsDay.Add(this.btn08);
                    this._buttonsDay.Add(this.btn09);
                    this._buttonsDay.Add(this.btn10);
                    this._buttonsDay.Add(this.btn11);
                    this._buttonsDay.Add(this.btn12);
                    this._buttonsDay.Add(this.btn13);
                    this._buttonsDay.Add(this.btn14);
                    this._buttonsDay.Add(this.btn15);
                    this._buttonsDay.Add(this.btn16);
                    this._buttonsDay.Add(this.btn17);
                    this._buttonsDay.Add(this.btn18);
                    this._buttonsDay.Add(this.btn19);
                    this._buttonsDay.Add(this.btn20);
                    this._buttonsDay.Add(this.btn21);
                    this._buttonsDay.Add(this.btn22);
                    this._buttonsDay.Add(this.btn23);
                    this._buttonsDay.Add(this.btn24);
                    this._buttonsDay.Add(this.btn25);
                    this._buttonsDay.Add(this.btn26);
                    this._buttonsDay.Add(this.btn27);
                    this._buttonsDay.Add(this.btn28);
                    this._buttonsDay.Add(this.btn29);
                    this._buttonsDay.Add(this.btn30);
                    this._buttonsDay.Add(this.btn31);
                    this._buttonsDay.Add(this.btn32);
                    this._buttonsDay.Add(this.btn33);
                    this._buttonsDay.Add(this.btn34);
                    this._buttonsDay.Add(this.btn35);
                    this._buttonsDay.Add(this.btn36);
                    this._buttonsDay.Add(this.btn37);
                    this._buttonsDay.Add(this.btn38);
                    this._buttonsDay.Add(this.btn39);
                    this._buttonsDay.Add(this.btn40);
                    this._buttonsDay.Add(this.btn41);
                    this._buttonsDay.Add(this.btn42);
                    foreach (Button ctrlButton in this._buttonsDay)
                    {
                        ctrlButton.Click += this.btnDay_Click;
                        ctrlButton.MouseMove += this.btnDay_MouseMove;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 以前月イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnBefore_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.SetYearMonth(-1);
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void btnAfter_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.SetYearMonth(1);
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// The year buttons move by 12 months through the same path as the month buttons, so the
        /// same range limits apply.
        /// </summary>
        private void btnBeforeYaer_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.SetYearMonth(-12);
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void btnAfterYear_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.SetYearMonth(12);
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void btnToday_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Today is reached by computing the month gap from the displayed month to now and
                // shifting by it.
                DateTime tempDate = DateTime.Now;
                int diffMonth = Common.MonthDiff(_NowDateTime, tempDate);
                this.SetYearMonth(diffMonth);
                this.SetDaysButton();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        private void SetYearMonth(int addMonth)
        {
            try
            {
                // Only whether the current month is exactly January 1900 (going back) or December
                // 2100 (going forward or staying) is checked. A zero shift falls into the forward
                // branch.
                if (addMonth < 0)
                {
                    if (_NowDateTime.Year == 1900 && _NowDateTime.Month == 1)
                    {
                        return;
                    }
                }
                else 
                {
                    if (_NowDateTime.Year == 2100 && _NowDateTime.Month == 12)
                    {
                        return;
                    }
                }
                this._NowDateTime = this._NowDateTime.AddMonths(addMonth);
                this.btnToday.Content = _NowDateTime.Year.ToString("0000") + "年" + _NowDateTime.Month.ToString("00") + "月";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 日のボタンセット
        /// </summary>
        private void SetDaysButton()
        {
            DateTime tempDT;
            int startSPAN = 0;
            int daysCount = 0;
            try
            {
                // Every button is blanked and reset to white before the month is drawn, so days
                // from the previous month do not remain.
                foreach (Button ctrlButton in this._buttonsDay)
                {
                    ctrlButton.Content = "";
                    ctrlButton.Background = System.Windows.Media.Brushes.White;
                    ctrlButton.Foreground = System.Windows.Media.Brushes.Black;
                }
                tempDT = DateTime.Parse(_NowDateTime.Year.ToString("0000") + "/" + _NowDateTime.Month.ToString("00") + "/01");
                // Maps the weekday of the 1st to a Monday-first column. For example, a month
                // starting on Wednesday gets an offset of 2, so day 1 lands on the third button,
                // and Sunday maps to 6.
                switch (tempDT.DayOfWeek)
                {
                    case DayOfWeek.Monday:
                        startSPAN = 0;
                        break;
                    case DayOfWeek.Tuesday:
                        startSPAN = 1;
                        break;
                    case DayOfWeek.Wednesday:
                        startSPAN = 2;
                        break;
                    case DayOfWeek.Thursday:
                        startSPAN = 3;
                        break;
                    case DayOfWeek.Friday:
                        startSPAN = 4;
                        break;
                    case DayOfWeek.Saturday:
                        startSPAN = 5;
                        break;
                    default:
                        startSPAN = 6;
                        break;
                }
                // In December of year 9999, adding a month would go past DateTime's range, so the
                // length is fixed at 31. January of year 1 is also fixed at 31.
                if (tempDT.Year == 9999 && tempDT.Month == 12 || tempDT.Year == 1 && tempDT.Month == 1)
                {
                    daysCount = 31;
                }
                else 
                {
                    // The last day is found by going to the 1st of the next month and stepping
                    // back one day; for a leap-year February this gives 29.
                    daysCount = tempDT.AddMonths(1).AddDays(-1).Day;
                }
                // With the largest offset (6) and 31 days, the highest index is 36, which stays
                // inside the 42 buttons. Saturdays are drawn blue and Sundays red.
                for (int i = 0; i < daysCount; i++)
                {
                    this._buttonsDay[i + startSPAN].Content = (tempDT.AddDays(i).Day).ToString();
                    if (tempDT.AddDays(i).DayOfWeek == DayOfWeek.Saturday)
                    {
                        this._buttonsDay[i + startSPAN].Background = System.Windows.Media.Brushes.Blue;
                        this._buttonsDay[i + startSPAN].Foreground = System.Windows.Media.Brushes.White;
                    }
                    else if (tempDT.AddDays(i).DayOfWeek == DayOfWeek.Sunday)
                    {
                        this._buttonsDay[i + startSPAN].Background = System.Windows.Media.Brushes.Red;
                        this._buttonsDay[i + startSPAN].Foreground = System.Windows.Media.Brushes.White;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 15bit＋16bit＋16bit形式で日付をセットする
        /// 日はあとでもどせるように16BITフルに使用する。
        /// </summary>
        /// <param name="btn"></param>
        /// <returns></returns>
        private string GetCalendarDate(Button btn)
        {
            string retStr = "";
            try
            {
                // Blank buttons outside the month yield an empty string, which the event handlers
                // treat as "raise nothing".
                if (btn.Content.Equals(""))
                {
                    return retStr;
                }
                for (int i = 0; i <= this._buttonsDay.Count; i++)
                {
                    // Buttons are matched by their text. Each day number appears only once in the
                    // grid, so the match is the button that was clicked.
                    if (this._buttonsDay[i].Content.Equals(btn.Content))
                    {
                        // The date string is the four-digit year, the two-digit month and the day
                        // padded to two digits.
                        retStr = _NowDateTime.Year.ToString("0000") +
                                 _NowDateTime.Month.ToString("00") +
                                 this._buttonsDay[i].Content.ToString().PadLeft(2, char.Parse("0"));
                        Common.ConsoleWrite(retStr + Environment.NewLine);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally 
            {
                // Clearing the flag here means it is always false once the date is read, by both
                // the click and the hover paths.
                this.blnDayMouseMove = false;
            }
            return retStr;
        }

        private void btnDay_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                try
                {
                    Button ctrlButton = (Button)sender;
                    string strMakeDay = "";
                    strMakeDay = this.GetCalendarDate(ctrlButton);
                    if (!strMakeDay.Equals("") && DayClick != null)
                    {
                        DayClick(sender, new DayClickArgs(e, this.Name, strMakeDay));
                    }
                    // blnDayMouseMove has just been cleared by GetCalendarDate, so in practice
                    // every click sets blnDayClick and stops later hover events.
                    if (!this.blnDayMouseMove)
                    {
                        blnDayClick = true;
                    }
                }
                catch (Exception ex)
                {
                    Common.LM.ExceptionMessage(ex);
                }
            }
            finally
            {
                this.blnDayMouseMove = false;
            }
        }

        private void btnDay_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // While no click has been recorded, hovering over a day raises DayMouseMove with
                // the same date string a click would produce.
                if (!blnDayClick)
                {
                    blnDayMouseMove = true;
                    Button ctrlButton = (Button)sender;
                    string strMakeDay = "";
                    strMakeDay = this.GetCalendarDate(ctrlButton);
                    if (!strMakeDay.Equals("") && DayMouseMove != null)
                    {
                        DayMouseMove(sender, new DayClickArgs(e, this.Name, strMakeDay));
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
