/*
 * A modal race picker: a day chosen in the calendar loads that day's race records, one button
 * appears per distinct venue, and choosing a venue lists its races. Choosing a race stores the
 * matching record, sets the selected flag and closes the window, so the caller reads SelectRace
 * and SelectRaceData afterwards. The venue, race-slot and record arrays are index-aligned, and
 * flags on the venue buttons let a plain hover preview a venue until a real click fixes it.
 * Dragging the title element moves the borderless window.
 */
using BriraRen;
using static JvLinkConnect.JVLink_Stluct;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using UmaJVData;
using MiroTia;

namespace AnalyzeUma
{
    /// <summary>
    /// RaceSearchWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class RaceSearchWindow : Window
    {
        /// <summary>
        /// Pairs a venue code with the display name looked up for it; Initialize sets both to empty
        /// strings so comparisons and display work before any data is loaded.
        /// </summary>
        struct mBasho
        {
            public string JyoCode;
            public string JyoName;

            public void Initialize()
            {
                JyoCode = "";
                JyoName = "";
            }
        }

        /// <summary>
        /// Drag state: Title_MouseDown sets the flag and records the press point relative to the
        /// window, and Window_MouseUp clears the flag.
        /// </summary>
        bool moveWindowFlag = false;
        Point pointMouse = new Point(-1, -1);
        /// <summary>
        /// Slot i of the venue buttons shows _Basho[i], and _lblRace[i] and _btnRace[i] together
        /// describe the same race slot.
        /// </summary>
        List<Button> _btnBasho;
        List<Label> _lblRace;
        List<Button> _btnRace;
        /// <summary>
        /// Distinct venues of the loaded day, in order of first appearance in the records; null
        /// when nothing was loaded.
        /// </summary>
        mBasho[] _Basho;
        List<JV_RA_RACE> _data;

        /// <summary>
        /// Set by a real venue click and cleared by btnRaceClear; while set, hovering over venue
        /// buttons no longer switches the shown venue.
        /// </summary>
        bool blnBashoClick;
        /// <summary>
        /// Marks a btnBasho_Click call that came from hovering, so that call does not set
        /// blnBashoClick; btnBasho_Click resets it in its finally block.
        /// </summary>
        bool blnBashoMouseMove;

        JV_RA_RACE _SelectRaceData;
        mBasho _SelectBashoData;
        /// <summary>
        /// Stays false until a race button matches a record, which tells the caller whether the
        /// window closed with a selection.
        /// </summary>
        bool _SelectRace;
        public bool SelectRace
        {
            get
            {
                return _SelectRace;
            }
        }

        public JV_RA_RACE SelectRaceData
        {
            get
            {
                return _SelectRaceData;
            }
        }

        /// <summary>
        /// The button and label lists must be filled before the clear methods loop over them, and
        /// both panes start hidden until a day is chosen.
        /// </summary>
        public RaceSearchWindow()
        {
            try
            {
                InitializeComponent();

                SetListButtonBasho();
                SetListButtonRace();

                btnBashoClear();
                btnRaceClear();

                Basho.Visibility = Visibility.Hidden;
                Race.Visibility = Visibility.Hidden;

                JVData_CodeInf.GfnCreateDataTable_BabaCD();

                _SelectRaceData.Initialize();
                _SelectBashoData.Initialize();
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        private void btnClose1_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.Close();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Moves the window by the offset between the pointer and the original press point; e.g.
        /// pressed at (50,10) and now at (55,12) moves it 5 right and 2 down, and since the window
        /// follows, the offset returns to near zero.
        /// </summary>
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    Point point = e.GetPosition(this);
                    if (moveWindowFlag == true)
                    {
                        this.Left += point.X - pointMouse.X;
                        this.Top += point.Y - pointMouse.Y;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Releasing the button anywhere over the window ends the drag.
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

        private void Window_StateChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Dragging can only begin from the title element and only with the left button.
        /// </summary>
        private void Title_MouseDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    Point point = e.GetPosition(this);
                    pointMouse = point;
                    moveWindowFlag = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Ten venue slots; the null check keeps repeated calls from adding the buttons twice.
        /// </summary>
        private void SetListButtonBasho()
        {
            try
            {
                if(_btnBasho == null)
                {
                    _btnBasho = new List<Button>();

                    _btnBasho.Add(btnBasho01);
                    _btnBasho.Add(btnBasho02);
                    _btnBasho.Add(btnBasho03);
                    _btnBasho.Add(btnBasho04);
                    _btnBasho.Add(btnBasho05);
                    _btnBasho.Add(btnBasho06);
                    _btnBasho.Add(btnBasho07);
                    _btnBasho.Add(btnBasho08);
                    _btnBasho.Add(btnBasho09);
                    _btnBasho.Add(btnBasho10);
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Fifteen race slots, with one number label and one name button per slot.
        /// </summary>
        private void SetListButtonRace()
        {
            try
            {
                if(_lblRace == null && _btnRace == null)
                {
                    _lblRace = new List<Label>();
                    _lblRace.Add(lblRace01);
                    _lblRace.Add(lblRace02);
                    _lblRace.Add(lblRace03);
                    _lblRace.Add(lblRace04);
                    _lblRace.Add(lblRace05);
                    _lblRace.Add(lblRace06);
                    _lblRace.Add(lblRace07);
                    _lblRace.Add(lblRace08);
                    _lblRace.Add(lblRace09);
                    _lblRace.Add(lblRace10);
                    _lblRace.Add(lblRace11);
                    _lblRace.Add(lblRace12);
                    _lblRace.Add(lblRace13);
                    _lblRace.Add(lblRace14);
                    _lblRace.Add(lblRace15);

                    _btnRace = new List<Button>();
                    _btnRace.Add(btnRace01);
                    _btnRace.Add(btnRace02);
                    _btnRace.Add(btnRace03);
                    _btnRace.Add(btnRace04);
                    _btnRace.Add(btnRace05);
                    _btnRace.Add(btnRace06);
                    _btnRace.Add(btnRace07);
                    _btnRace.Add(btnRace08);
                    _btnRace.Add(btnRace09);
                    _btnRace.Add(btnRace10);
                    _btnRace.Add(btnRace11);
                    _btnRace.Add(btnRace12);
                    _btnRace.Add(btnRace13);
                    _btnRace.Add(btnRace14);
                    _btnRace.Add(btnRace15);
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Hides every venue button and resets the calendar's click state.
        /// </summary>
        private void btnBashoClear()
        {
            try
            {
                foreach(Button btn in _btnBasho)
                {
                    btn.Content = "";
                    btn.Visibility = Visibility.Hidden;
                }

                dayCalendar.ClickClear();
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Labels are reset to their slot numbers 1 to 15, and clearing blnBashoClick lets hovering
        /// preview venues again.
        /// </summary>
        private void btnRaceClear()
        {
            int i = 1;
            try
            {
                foreach (Button btn in _btnRace)
                {
                    btn.Content = "";
                    btn.Visibility = Visibility.Hidden;
                }

                foreach(Label lbl in _lblRace)
                {
                    lbl.Content = i.ToString();
                    lbl.Visibility = Visibility.Hidden;
                    i++;
                }

                blnBashoClick = false;
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Only the first ten venues get a button; any further venues are not shown.
        /// </summary>
        private void SetBashoButton()
        {
            try
            {
                if(_Basho != null)
                {
                    for(int i = 0; i < _Basho.Length; i++)
                    {
                        if(i < _btnBasho.Count)
                        {
                            _btnBasho[i].Content = _Basho[i].JyoName;
                            _btnBasho[i].Visibility = Visibility.Visible;
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Fills race slots in record order with the records of the given venue, stopping once all
        /// 15 slots are used.
        /// </summary>
        private void SetRaceButton(string strJyoCd)
        {
            try
            {
                int intCnt = 0;
                int intWk;

                if(_data != null)
                {
                    for(int i = 0; i <_data.Count; i++)
                    {
                        if(_data[i].id.JyoCD.Equals(strJyoCd) && intCnt < _btnRace.Count)
                        {
                            // A blank race number leaves the label empty and keeps whatever Tag
                            // the slot had before.
                            _lblRace[intCnt].Content = "";
                            if(!_data[i].id.RaceNum.Trim().Equals(""))
                            {
                                intWk = int.Parse(_data[i].id.RaceNum.Trim());
                                // Numbers above 89 are shown less 90, e.g. "91" displays 1, while
                                // Tag keeps the full value 91 for matching in btnRace_Click.
                                _lblRace[intCnt].Content = intWk > 89 ? intWk - 90 : intWk;
                                _lblRace[intCnt].Tag = intWk;
                            }
                            _btnRace[intCnt].Content = Common.CreateRaceName(_data[i], true);
                            _lblRace[intCnt].Visibility = Visibility.Visible;
                            _btnRace[intCnt].Visibility = Visibility.Visible;
                            intCnt++;
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Finds the clicked slot by button name, then searches the records of the selected venue
        /// for a race number equal to the value stored for that slot.
        /// </summary>
        private void btnRace_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Button btn = (Button)sender;
                for(int i = 0; i < _btnRace.Count; i++)
                {
                    if(btn.Name.Trim().Equals(_btnRace[i].Name.Trim()))
                    {
                        for(int j = 0; j < _data.Count; j++)
                        {
                            if(_data[j].id.JyoCD.Equals(_SelectBashoData.JyoCode))
                            {
                                int intWk;
                                intWk = int.Parse(_data[j].id.RaceNum);
                                // intWk is a boxed int here, so the match succeeds only if the
                                // slot holds an int of the same value, as SetRaceButton stores in
                                // Tag.
                                if(intWk.Equals((_lblRace[i].Tag == "") ? _lblRace[i].Content : _lblRace[i].Tag))
                                {
                                    _SelectRaceData = _data[j];
                                    _SelectRace = true;
                                    break;
                                }
                            }
                        }
                        // Stops after the clicked slot; the window closes only if a record was
                        // matched.
                        break;
                    }
                }
                if(_SelectRace)
                {
                    this.Close();
                }
            }
            catch(Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Handles both real clicks and hover previews; clearing the race slots first also clears
        /// blnBashoClick, so the lock is set again only at the end of a real click.
        /// </summary>
        private void btnBasho_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                try
                {
                    Button btn = (Button)sender;

                    btnRaceClear();

                    // Hidden empty buttons have blank content and show nothing.
                    if (btn.Content.Equals(""))
                    {
                        return;
                    }

                    // The venue is found by its displayed name, and the matching index is also its
                    // _Basho index because SetBashoButton filled the buttons in that order.
                    for (int i = 0; i <= _btnBasho.Count; i++)
                    {
                        if (_btnBasho[i].Content.Equals(btn.Content))
                        {
                            SetRaceButton(_Basho[i].JyoCode);
                            Race.Visibility = Visibility.Visible;
                            // Remembered so btnRace_Click searches only this venue's records.
                            _SelectBashoData = _Basho[i];
                            break;
                        }
                    }

                    if (!blnBashoMouseMove)
                    {
                        blnBashoClick = true;
                    }
                }
                catch (Exception ex)
                {
                    Common.LM.ExceptionMessage(ex);
                }
            }
            finally
            {
                // Runs even after the early return, so the hover mark never lasts past one call.
                blnBashoMouseMove = false;
            }
        }

        /// <summary>
        /// DayMes carries the chosen date passed to GetRaceData, and a blank calendar cell clears
        /// both panes and stops.
        /// </summary>
        private void btnDay_Click(object sender, DayClickArgs e)
        {
            try
            {
                Button btn = (Button)sender;
                string strDay = e.DayMes;

                btnBashoClear();
                btnRaceClear();

                if (btn.Content.Equals(""))
                {
                    return;
                }

                GetRaceData(strDay);

                // With no records for the day the venue pane stays hidden.
                if(_Basho == null)
                {
                    return;
                }

                SetBashoButton();

                Basho.Visibility = Visibility.Visible;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Closes the venue pane together with the race pane and resets the calendar and both venue
        /// flags.
        /// </summary>
        private void btnClose2_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Basho.Visibility = Visibility.Hidden;
                Race.Visibility = Visibility.Hidden;
                dayCalendar.ClickClear();
                blnBashoClick = false;
                blnBashoMouseMove = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Closes only the race pane; the venue pane stays open and hovering works again.
        /// </summary>
        private void btnClose3_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Race.Visibility = Visibility.Hidden;
                blnBashoClick = false;
                blnBashoMouseMove = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Loads the race records for one date and rebuilds the venue list and record list from
        /// them.
        /// </summary>
        private void GetRaceData(string KaisaiDate)
        {
            List<JV_RA_RACE> lst_RA_RACE = null;
            bool blnWk = false;
            int intBashoCnt = 0;
            bool blnBashoEx;
            try
            {
                if (KaisaiDate.Trim().Equals(""))
                {
                    return;
                }

                blnWk = Common.AppJRAVAN.GfnGetJvRaRaceData(KaisaiDate, ref lst_RA_RACE);
                // Failure is logged unless the status is no error or data not found; either way
                // processing continues with whatever list came back.
                if(!blnWk)
                {
                    switch(Common.AppJRAVAN.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                            break;
                        default:
                            if(!Common.AppJRAVAN.BriraRenErrString.Trim().Equals(""))
                            {
                                Common.LM.ErrLog(Common.AppJRAVAN.BriraRenErrString);
                            }
                            break;
                    }
                }

                // Cleared first so venues and records from the previously chosen day never stay in
                // place.
                _Basho = null;
                _data = null;
                if (lst_RA_RACE != null)
                {
                    foreach (JV_RA_RACE uma in lst_RA_RACE)
                    {
                        JV_RA_RACE record = uma;
                        blnBashoEx = true;

                        // Linear check for a venue already collected.
                        if (_Basho != null)
                        {
                            for (int i = 0; i < _Basho.Length; i++)
                            {
                                if (_Basho[i].JyoCode.Equals(record.id.JyoCD))
                                {
                                    blnBashoEx = false;
                                    break;
                                }
                            }
                        }
                        if (blnBashoEx)
                        {
                            intBashoCnt++;
                            // Grows the array by one per new venue, e.g. records for venues A, A,
                            // B give _Basho of A then B with a count of 2; Array.Resize creates
                            // the array when it is null.
                            Array.Resize(ref _Basho, intBashoCnt);
                            _Basho[intBashoCnt - 1].JyoCode = record.id.JyoCD;
                            _Basho[intBashoCnt - 1].JyoName = JVData_CodeInf.GfnGetName_Keibajo(_Basho[intBashoCnt - 1].JyoCode);
                        }
                    }
                    // The full list is kept, and SetRaceButton and btnRace_Click filter it by
                    // venue code.
                    _data = lst_RA_RACE;
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Hovering acts like a click until a venue has been fixed by a real click.
        /// </summary>
        private void btnBasho_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (!blnBashoClick)
                {
                    blnBashoMouseMove = true;
                    btnBasho_Click(sender, e);
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
    }
}
