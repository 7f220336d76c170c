/*
 * Holds the search-condition window: it collects analysis settings, runs the chosen analysis, and
 * saves the settings as operation history or as a favorite. Each picker button opens a modal
 * dialog. The returned code goes into a private field and the display name into a text box.
 * CheckAll, SetFo_param and the analyzers read those fields, not the text boxes. LayoutSet shows
 * only the controls the current analysis content uses and resizes the window to fit them.
 * RefreshOrder reloads saved conditions by menu kind and key number and rebuilds names and layout.
 * Closing only hides the window unless the application is shutting down.
 */
using System;
using System.Collections.Generic;

using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;

using BriraRen;          //ローカルＤＢクラスライブラリ
using GalnoLio;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;
 
namespace AnalyzeUma
{
    public partial class SearchWindow : Window
    {
        /// <summary>
        /// Set to true by a left-button press on the title area and cleared by the next mouse-up on
        /// the window. Window_MouseMove shifts the window only while this is true.
        /// </summary>
        private bool moveWindowFlag;        //移動フラグ
        /// <summary>
        /// Grab point in window coordinates, recorded at the title press. Each later move shifts
        /// the window by the cursor's offset from this point. It starts at (-1,-1) and is
        /// overwritten on the first press.
        /// </summary>
        private Point pointMouse = new Point(-1, -1);  //マウス位置
        /// <summary>
        /// RefreshOrder uses this to choose whether to load saved favorites or saved operation
        /// history. Normal, or any other value, loads nothing.
        /// </summary>
        private Common.MenuKbn _MenuKbn;
        /// <summary>
        /// One condition set reused by every save. SetFo_param clears and refills it before each
        /// history write and before it is passed to FavoriteAddWindow, so nothing from an earlier
        /// save carries over.
        /// </summary>
        private Common.FO_Parameter _fo_param;
        /// <summary>
        /// Key number of the favorite to load. RefreshOrder uses it only when OperationKeyNo is
        /// empty.
        /// </summary>
        private string _FavoriteKeyNo = "";
        /// <summary>
        /// The setter only stores the value and reloads nothing. Callers set MenuKbn and the key
        /// numbers first, then call RefreshOrder.
        /// </summary>
        public Common.MenuKbn MenuKbn 
        {
            get { return _MenuKbn; }
            set 
            {
                if (_MenuKbn == value) return;
                _MenuKbn = value;
            }
        }
        public string FavoriteKeyNo
        {
            get { return _FavoriteKeyNo; }
            set
            {
                if (_FavoriteKeyNo == value) return;
                _FavoriteKeyNo = value;
            }
        }
        /// <summary>
        /// Takes priority over FavoriteKeyNo in RefreshOrder whenever it is non-empty, whatever the
        /// menu kind.
        /// </summary>
        private string _OperationKeyNo = "";
        public string OperationKeyNo
        {
            get { return _OperationKeyNo; }
            set
            {
                if (_OperationKeyNo == value) return;
                _OperationKeyNo = value;
            }
        }

        private string _AnalyzeContent = "";
        /// <summary>
        /// Setting this bypasses the content text box and LayoutSet. The visible rows follow the
        /// new code only after LayoutSet runs, as it does at the end of RefreshOrder.
        /// </summary>
        public string AnalyzeContent
        {
            get { return _AnalyzeContent; }
            set
            {
                if (_AnalyzeContent == value) return;
                _AnalyzeContent = value;
            }
        }
        private string _AnalyzeRange = "";
        public string AnalyzeRange
        {
            get { return _AnalyzeRange; }
            set
            {
                if (_AnalyzeRange == value) return;
                _AnalyzeRange = value;
            }
        }
        /// <summary>
        /// Selected codes, each paired with a text box that shows its name. An empty string means
        /// nothing is chosen. CheckAll tests these fields rather than the text boxes, so a name
        /// typed or left in a box never counts as a selection.
        /// </summary>
        private string _AnalyzeTarget = "";
        /// <summary>
        /// Both dates are held with slashes, as returned by DateSelectWindow or loaded from
        /// history. btnStart_Click strips the slashes before handing the dates to an analyzer.
        /// SetFo_param and the favorite summary use them as held.
        /// </summary>
        private string _DateFrom = "";
        private string _DateTo = "";
        /// <summary>
        /// Code of the horse, jockey or trainer picked in GojuonSearchWindow. What it refers to
        /// depends on _AnalyzeTarget, so changing the analysis target clears it.
        /// </summary>
        private string _Target = "";
        private string _AnalyzeItem1 = "";
        private string _AnalyzeItem2 = "";
        private string _AnalyzeResult = "";
        private string _KeibajoCd = "";

        //ﾎﾞﾀﾝ移動幅定義
        //1行目
        //左
        Thickness _Row1LeftBtnMargin = new Thickness(3, 45, 0, 0);
        /// <summary>
        /// Rows are 41 units apart, at Y 45, 86, 127, 168 and 209. In each row the left button sits
        /// at X 3 and its text box at X 126, so the box starts 123 units after the button.
        /// </summary>
        Thickness _Row1LeftTxtMargin = new Thickness(126, 45, 0, 0); 
        //右
        Thickness _Row1RightBtnMargin = new Thickness(258, 45, 0, 0);
        /// <summary>
        /// The right half of a row holds the date picker: button at X 258, from-date box at X 381,
        /// separator label at X 470 and to-date box at X 495. Only the Y value differs between
        /// rows.
        /// </summary>
        Thickness _Row1RightTxtMargin = new Thickness(381, 45, 0, 0);
        Thickness _Row1RightTxt2Margin = new Thickness(470, 45, 0, 0);
        Thickness _Row1RightTxt3Margin = new Thickness(495, 45, 0, 0);
        //2行目
        //左
        Thickness _Row2LeftBtnMargin = new Thickness(3, 86, 0, 0);
        Thickness _Row2LeftTxtMargin = new Thickness(126, 86, 0, 0);
        //右
        Thickness _Row2RightBtnMargin = new Thickness(258, 86, 0, 0);
        Thickness _Row2RightTxtMargin = new Thickness(381, 86, 0, 0);
        Thickness _Row2RightTxt2Margin = new Thickness(470, 86, 0, 0);
        Thickness _Row2RightTxt3Margin = new Thickness(495, 86, 0, 0);
        //3行目
        //左
        Thickness _Row3LeftBtnMargin = new Thickness(3, 127, 0, 0);
        Thickness _Row3LeftTxtMargin = new Thickness(126, 127, 0, 0);
        //右
        Thickness _Row3RightBtnMargin = new Thickness(258, 127, 0, 0);
        Thickness _Row3RightTxtMargin = new Thickness(381, 127, 0, 0);
        Thickness _Row3RightTxt2Margin = new Thickness(470, 127, 0, 0);
        Thickness _Row3RightTxt3Margin = new Thickness(495, 127, 0, 0);
        //4行目
        //左
        Thickness _Row4LeftBtnMargin = new Thickness(3, 168, 0, 0);
        Thickness _Row4LeftTxtMargin = new Thickness(126, 168, 0, 0);
        //右
        Thickness _Row4RightBtnMargin = new Thickness(258, 168, 0, 0);
        Thickness _Row4RightTxtMargin = new Thickness(381, 168, 0, 0);
        Thickness _Row4RightTxt2Margin = new Thickness(470, 168, 0, 0);
        Thickness _Row4RightTxt3Margin = new Thickness(495, 168, 0, 0);
        //
        Thickness _StartBtnMargin = new Thickness(3, 209, 0, 0);
        /// <summary>
        /// The start, favorite and clear buttons share one row at X 3, 130 and 258. The three sets
        /// differ only in Y (209, 127 or 168), and LayoutSet picks one from the number of field
        /// rows in use.
        /// </summary>
        Thickness _FavoriteBtnMargin = new Thickness(130, 209, 0, 0);
        Thickness _ClearBtnMargin = new Thickness(258, 209, 0, 0);
        /// <summary>
        /// The Row3 set is used when one field row is shown and the Row4 set when two are shown.
        /// The buttons therefore always sit two row steps, 82 units, below the last field row. For
        /// example, a single row at Y 45 puts them at Y 127.
        /// </summary>
        Thickness _Row3StartBtnMargin = new Thickness(3, 127, 0, 0);
        Thickness _Row3FavoriteBtnMargin = new Thickness(130, 127, 0, 0);
        Thickness _Row3ClearBtnMargin = new Thickness(258, 127, 0, 0);
        Thickness _Row4StartBtnMargin = new Thickness(3, 168, 0, 0);
        Thickness _Row4FavoriteBtnMargin = new Thickness(130, 168, 0, 0);
        Thickness _Row4ClearBtnMargin = new Thickness(258, 168, 0, 0);

        //ｻｲｽﾞ設定
        double _GridHeightSub = 93;
        /// <summary>
        /// Window heights for three, two and one field rows, 41 apart: 340, 299 and 258. LayoutSet
        /// sets the grid to the window height minus _GridHeightSub, giving 247, 206 or 165.
        /// SetWindowShowPoint also uses _WindowHeight as the starting height.
        /// </summary>
        double _WindowHeight = 340;
        double _Row4WindowHeight = 299;
        double _Row3WindowHeight = 258;
        /// <summary>
        /// Race chosen for the race-based contents. CheckAll and RefreshOrder read a null id.Year
        /// as no race chosen. InitParameter resets it by assigning a new struct.
        /// </summary>
        private JVData_Struct.JV_RA_RACE _RaceInfo;
        /// <summary>
        /// Control the picker popups are anchored to. The target, item, result and race-course
        /// pickers each assign their own button here before taking the popup position from it.
        /// </summary>
        private MiroTia.PushButton actButton = new MiroTia.PushButton();
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public SearchWindow()
        {
            // InitializeComponent must run first, because every later step reads or writes named
            // controls. Init(true) then clears the codes and text boxes, and LayoutSet hides every
            // field control because no known content is chosen yet. Errors go to ExceptionMessage
            // rather than being thrown, so the window object still exists after a failure.
            try
            {
                InitializeComponent();
                _fo_param = new Common.FO_Parameter();
               
                //ウィンドウ位置指定
                SetWindowShowPoint();

                //初期化
                Init(true);

                 //レイアウト設定
                LayoutSet();

            }
            catch (Exception e)
            {
                Common.LM.ExceptionMessage(e);
            }
        }
        private void btnAnalyzeContentSearch_Click(object sender, RoutedEventArgs e)
        {
            ItemSelectWindos ItemSelectWindow = null;
            try
            {
                // Opens the content list. When a different code comes back, all other conditions
                // are reset before the new content is stored, because each content uses a
                // different set of fields. LayoutSet then rebuilds the visible rows and window
                // height for the new content.
                ItemSelectWindow = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeContent);
                //親ウィンドウの位置取得
                System.Windows.Point p = actButton.PointToScreen(new System.Windows.Point(actButton.ActualWidth, 0));
                p.Y = p.Y / Common.GetScreenFactor().Height;
                p.X = p.X / Common.GetScreenFactor().Width;
                Common.GetDispPosition(ItemSelectWindow, actButton, ref p);
                ItemSelectWindow.TopPoint = p.Y;
                ItemSelectWindow.LeftPoint = p.X;

                ItemSelectWindow.ShowDialog();

                // Codes are compared, not names, so choosing the current content again keeps every
                // condition already entered.
                if (_AnalyzeContent != ItemSelectWindow.SelectCode) 
                {
                    Init(true);
                    _AnalyzeContent = ItemSelectWindow.SelectCode;
                    txtAnalyzeContentName.Text = ItemSelectWindow.SelectName;
                    LayoutSet();
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                ItemSelectWindow = null;
            }
        }
        private void btnAnalyzeTargetSearch_Click(object sender, RoutedEventArgs e)
        {
            ItemSelectWindos ItemSelectWindow = null;
            try
            {
                // The current target code is passed trimmed, alongside the category, as the other
                // pickers do with their own codes.
                ItemSelectWindow = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeTarget, _AnalyzeTarget.Trim());
                actButton = btnAnalyzeTarget;
                //親ウィンドウの位置取得
                System.Windows.Point p = actButton.PointToScreen(new System.Windows.Point(actButton.ActualWidth, 0));
                p.Y = p.Y / Common.GetScreenFactor().Height;
                p.X = p.X / Common.GetScreenFactor().Width;
                Common.GetDispPosition(ItemSelectWindow, actButton, ref p);
                ItemSelectWindow.TopPoint = p.Y;
                ItemSelectWindow.LeftPoint = p.X;

                ItemSelectWindow.ShowDialog();

                // A new analysis target makes the picked horse, jockey or trainer meaningless,
                // because that code came from the previous target's table. Both _Target and its
                // displayed name are cleared.
                if (_AnalyzeTarget != ItemSelectWindow.SelectCode) 
                {
                    _AnalyzeTarget = ItemSelectWindow.SelectCode;
                    txtAnalyzeTargetName.Text = ItemSelectWindow.SelectName;

                    txtTargetName.Text = "";
                    _Target = "";
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                ItemSelectWindow = null;
            }
        }
        /// <summary>
        /// Seeds the dialog with the displayed dates. Both ends are written back only when
        /// IsDateSelect reports a choice. Closing without choosing leaves the fields and text boxes
        /// as they were.
        /// </summary>
        private void btnDate_Click(object sender, RoutedEventArgs e)
        {
            DateSelectWindow DateSelectWindow = null;
            try
            {
                DateSelectWindow = new DateSelectWindow();

                DateSelectWindow.IsVisibleTo = true;
                DateSelectWindow.DateFrom = txtDateFrom.Text;
                DateSelectWindow.DateTo = txtDateTo.Text;
                DateSelectWindow.ShowDialog();
                if (DateSelectWindow.IsDateSelect) 
                {
                    // The field and its text box get the same string, so after a pick the stored
                    // date and the displayed date stay in step.
                    _DateFrom = DateSelectWindow.DateFrom;
                    _DateTo = DateSelectWindow.DateTo;
                    txtDateFrom.Text = _DateFrom;
                    txtDateTo.Text = _DateTo;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                DateSelectWindow = null;
            }
        }
        /// <summary>
        /// Keeps the whole race struct, not just its name. btnStart_Click passes its id to the
        /// analyzers and SetFo_param saves it through CreateRaceKey. Only the name built by
        /// CreateRaceName is displayed.
        /// </summary>
        private void btnRaceSearch_Click(object sender, RoutedEventArgs e)
        {
            RaceSearchWindow RaceSearchWindow = null;
            try
            {
                RaceSearchWindow = new RaceSearchWindow();
                RaceSearchWindow.ShowDialog();
                if (RaceSearchWindow.SelectRace) 
                {
                    _RaceInfo = RaceSearchWindow.SelectRaceData;
                    txtRaceName.Text = Common.CreateRaceName(_RaceInfo, false);
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                RaceSearchWindow = null;
            }
        }
        /// <summary>
        /// The list of horses, jockeys or trainers depends on the analysis target, so a target must
        /// be chosen first. Without one, a warning is shown and no dialog opens.
        /// </summary>
        private void btnTarget_Click(object sender, RoutedEventArgs e)
        {
            GojuonSearchWindow GojuonSearchWindow = null;
            try
            {
                if (Common.CStrEx(_AnalyzeTarget, true) == "")
                {
                    Common.LM.MsgBox("分析対象を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    return;
                }

                GojuonSearchWindow = new GojuonSearchWindow();
                // The numeric target code is cast directly to SearchTBL. The analysis-target
                // numbers must therefore match GojuonSearchWindow's table choices for the matching
                // list to open.
                GojuonSearchWindow.SearchMode = (GojuonSearchWindow.SearchTBL)Common.CIntEx(_AnalyzeTarget);
                GojuonSearchWindow.ShowDialog();
                if (GojuonSearchWindow.SelectRtn)
                {
                    if (_Target != GojuonSearchWindow.SelectCode )
                    {
                        _Target = GojuonSearchWindow.SelectCode;
                        txtTargetName.Text = GojuonSearchWindow.SelectName;
                        // When the target name box is empty, it is filled from the table that was
                        // searched; for example, a horse search fills in the racehorse target
                        // name. Only the text box is set here; _AnalyzeTarget is not changed.
                        if (txtAnalyzeTargetName.Text == "")
                        {
                            switch (GojuonSearchWindow.SearchMode)
                            {
                                case GojuonSearchWindow.SearchTBL.UM_UMA:
                                    txtAnalyzeTargetName.Text = Common.GetAnalyzeTargetName((int)Common.AnalyzeTarget.Racehorse);
                                    break;
                                case GojuonSearchWindow.SearchTBL.KS_KISYU:
                                    txtAnalyzeTargetName.Text = Common.GetAnalyzeTargetName((int)Common.AnalyzeTarget.Jockey);
                                    break;
                                case GojuonSearchWindow.SearchTBL.CH_CHOKYOSI:
                                    txtAnalyzeTargetName.Text = Common.GetAnalyzeTargetName((int)Common.AnalyzeTarget.Trainer);
                                    break;
                            }
                        }
                    }

                }


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                GojuonSearchWindow = null;
            }
        }
        private void btnItem_Click(object sender, RoutedEventArgs e)
        {
            ItemSelectWindos ItemSelectWindow = null;
            try
            {
                // Placement and update follow the other pickers: only a changed code overwrites
                // the stored item and its displayed name.
                ItemSelectWindow = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeItem, _AnalyzeItem1.Trim());
                actButton = btnItem;
                //親ウィンドウの位置取得
                System.Windows.Point p = actButton.PointToScreen(new System.Windows.Point(actButton.ActualWidth, 0));
                p.Y = p.Y / Common.GetScreenFactor().Height;
                p.X = p.X / Common.GetScreenFactor().Width;
                Common.GetDispPosition(ItemSelectWindow, actButton, ref p);
                ItemSelectWindow.TopPoint = p.Y;
                ItemSelectWindow.LeftPoint = p.X;

                ItemSelectWindow.ShowDialog();

                if (_AnalyzeItem1 != ItemSelectWindow.SelectCode )
                {
                    _AnalyzeItem1 = ItemSelectWindow.SelectCode;
                    txtItemName.Text = ItemSelectWindow.SelectName;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                ItemSelectWindow = null;
            }
        }
        private void btnResult_Click(object sender, RoutedEventArgs e)
        {
            ItemSelectWindos ItemSelectWindow = null;
            string[] exclusionCode = null;
            try
            {
                // RecoveryRateRanking hides a longer list of result codes than the other contents.
                // Either list is passed to ItemSelectWindos as the codes to leave out.
                if (Common.CIntEx(_AnalyzeContent) == (int)Common.AnalyzeContent.RecoveryRateRanking)
                {
                    //払戻順位の場合、「入外れ」は表示しない
                    exclusionCode = new string[] { "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12",
                                                   "92", "93", "94", "95", "96", "97" };
                }
                else
                {
                    exclusionCode = new string[] { "90", "91", "92", "93", "94", "95", "96", "97" };
                }

                ItemSelectWindow = new ItemSelectWindos(ItemSelectWindos.Category.AnalyzeResult, _AnalyzeResult.Trim(), exclusionCode);
                actButton = btnResult;
                //親ウィンドウの位置取得
                System.Windows.Point p = actButton.PointToScreen(new System.Windows.Point(actButton.ActualWidth, 0));
                p.Y = p.Y / Common.GetScreenFactor().Height;
                p.X = p.X / Common.GetScreenFactor().Width;
                Common.GetDispPosition(ItemSelectWindow, actButton, ref p);
                ItemSelectWindow.TopPoint = p.Y;
                ItemSelectWindow.LeftPoint = p.X;

                ItemSelectWindow.ShowDialog();

                // As with the other pickers, the result name changes only when the code differs
                // from the one already stored.
                if (_AnalyzeResult != ItemSelectWindow.SelectCode)
                {
                    _AnalyzeResult = ItemSelectWindow.SelectCode;
                    txtResultName.Text = ItemSelectWindow.SelectName;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        private void btnKeibajo_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The race-course list gets the current code trimmed and a one-element exclusion
                // list holding "00".
                ItemSelectWindos ItemSelectWindow = new ItemSelectWindos(ItemSelectWindos.Category.KeibajoCd,
                                                                         _KeibajoCd.Trim(), new string[] { "00" });
                actButton = btnKeibajo;
                //親ウィンドウの位置取得
                System.Windows.Point p = actButton.PointToScreen(new System.Windows.Point(actButton.ActualWidth, 0));
                p.Y = p.Y / Common.GetScreenFactor().Height;
                p.X = p.X / Common.GetScreenFactor().Width;
                Common.GetDispPosition(ItemSelectWindow, actButton, ref p);
                ItemSelectWindow.TopPoint = p.Y;
                ItemSelectWindow.LeftPoint = p.X;

                ItemSelectWindow.ShowDialog();

                if (_KeibajoCd != ItemSelectWindow.SelectCode)
                {
                    _KeibajoCd = ItemSelectWindow.SelectCode;
                    txtKeibajoName.Text = ItemSelectWindow.SelectName;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Validates the fields, runs one analyzer, reports the outcome, then records the
        /// conditions as operation history. Each content case builds its analyzer from the stored
        /// codes and the displayed names. Common.GsbWaitShow runs the analyzer's execute method
        /// behind the wait display and returns whether output was produced. The analyzer's cancel
        /// and no-data flags are read back afterward.
        /// </summary>
        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            // NoDataFlag starts true. A content code that matches no case therefore leaves
            // OutputFlag and CancelFlag false and ends with the no-data message.
            bool OutputFlag = false;
            bool CancelFlag = false;
            bool NoDataFlag = true;
            try
            {
                if (!CheckAll()) return;
                Common.Wait.Messege = "処理中";
                switch ((Common.AnalyzeContent)Common.CIntEx(_AnalyzeContent)) 
                {
                    case Common.AnalyzeContent.RaceSelectInfo:
                        //ﾚｰｽ選択情報の検索
                        AnalyzeRaceHorseInfo AnalyzeRaceHorseInfo = new AnalyzeRaceHorseInfo();
                        // Race contents use the id of the race picked in btnRaceSearch_Click or
                        // loaded by RefreshOrder. CheckAll has already required a non-null year.
                        AnalyzeRaceHorseInfo.RaceID = _RaceInfo.id;
                        AnalyzeRaceHorseInfo.RaceName = txtRaceName.Text; 
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceHorseInfo.AnalyzeRaceHorseInfoExecute));
                        CancelFlag = AnalyzeRaceHorseInfo.CancelFlag;
                        NoDataFlag = AnalyzeRaceHorseInfo.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.RaceAnalyze:
                        //ﾚｰｽ分析
                        AnalyzeRace AnalyzeRace = new AnalyzeRace();
                        AnalyzeRace.RaceID = _RaceInfo.id;
                        AnalyzeRace.TargetName = txtAnalyzeTargetName.Text;
                        AnalyzeRace.RaceName = txtRaceName.Text;
                        AnalyzeRace.ItemName = txtItemName.Text;
                        AnalyzeRace.ResultName = txtResultName.Text;
                        // Codes are converted with CIntEx and cast to the enums the analyzer
                        // expects. The matching names are passed separately as display text.
                        AnalyzeRace.Item = (Common.AnalyzeItem)Common.CIntEx(_AnalyzeItem1);
                        AnalyzeRace.Target = (Common.AnalyzeTarget)Common.CIntEx(_AnalyzeTarget);
                        AnalyzeRace.Result = (Common.AnalyzeResult)Common.CIntEx(_AnalyzeResult);
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRace.AnalyzeRaceExecute));
                        CancelFlag = AnalyzeRace.CancelFlag;
                        NoDataFlag = AnalyzeRace.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.RaceRecoveryRate:
                        //払戻金
                        AnalyzeRaceRecoveryRate AnalyzeRaceRecoveryRate = new AnalyzeRaceRecoveryRate();
                        AnalyzeRaceRecoveryRate.RaceID = _RaceInfo.id;
                        AnalyzeRaceRecoveryRate.RaceName = txtRaceName.Text;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceRecoveryRate.AnalyzeRaceRecoveryRateExecute));
                        CancelFlag = AnalyzeRaceRecoveryRate.CancelFlag;
                        NoDataFlag = AnalyzeRaceRecoveryRate.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.KeibajoOdds:
                        //競馬場別単複オッズ順位
                        AnalyzeRaceCourseWinOdds AnalyzeRaceCourseWinOdds = new AnalyzeRaceCourseWinOdds();
                        AnalyzeRaceCourseWinOdds.JyoCd = _KeibajoCd;
                        // Removing the slashes turns a yyyy/MM/dd value into the eight digits
                        // yyyyMMdd. DateString keeps the slashed text boxes joined by the
                        // separator label's content for display.
                        AnalyzeRaceCourseWinOdds.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceCourseWinOdds.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceCourseWinOdds.JyoNm = txtKeibajoName.Text;
                        AnalyzeRaceCourseWinOdds.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        AnalyzeRaceCourseWinOdds.Target = Common.AnalyzeTargetRaceCourse.WinOdds;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceCourseWinOdds.AnalyzeRaceCourseWinOddsExecute));
                        CancelFlag = AnalyzeRaceCourseWinOdds.CancelFlag;
                        NoDataFlag = AnalyzeRaceCourseWinOdds.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.KeibajoWakujun:
                        //競馬場別枠順
                        AnalyzeRaceCourseFrameOrder AnalyzeRaceCourseFrameOrder = new AnalyzeRaceCourseFrameOrder();
                        AnalyzeRaceCourseFrameOrder.JyoCd = _KeibajoCd;
                        AnalyzeRaceCourseFrameOrder.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceCourseFrameOrder.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceCourseFrameOrder.JyoNm = txtKeibajoName.Text;
                        AnalyzeRaceCourseFrameOrder.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        AnalyzeRaceCourseFrameOrder.Target = Common.AnalyzeTargetRaceCourse.FrameOrder;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceCourseFrameOrder.AnalyzeRaceCourseFrameOrderExecute));
                        CancelFlag = AnalyzeRaceCourseFrameOrder.CancelFlag;
                        NoDataFlag = AnalyzeRaceCourseFrameOrder.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.KeibajoBakenHaito:
                        //競馬場別馬券配当率
                        AnalyzeRaceBettingTicket AnalyzeRaceBettingTicket = new AnalyzeRaceBettingTicket();
                        // The race-course analyzers share course code, dates, course name and date
                        // text. Four of them also get a Target value naming the statistic;
                        // AnalyzeRaceBettingTicket gets none.
                        AnalyzeRaceBettingTicket.JyoCd = _KeibajoCd;
                        AnalyzeRaceBettingTicket.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceBettingTicket.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceBettingTicket.JyoNm = txtKeibajoName.Text;
                        AnalyzeRaceBettingTicket.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceBettingTicket.AnalyzeRaceCourseBettingTicketExecute));
                        CancelFlag = AnalyzeRaceBettingTicket.CancelFlag;
                        NoDataFlag = AnalyzeRaceBettingTicket.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.KeibajoNinki:
                        //競馬場別基準馬人気
                        AnalyzeRaceCoursePopular AnalyzeRaceCoursePopular = new AnalyzeRaceCoursePopular();
                        AnalyzeRaceCoursePopular.JyoCd = _KeibajoCd;
                        AnalyzeRaceCoursePopular.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceCoursePopular.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceCoursePopular.JyoNm = txtKeibajoName.Text;
                        AnalyzeRaceCoursePopular.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        AnalyzeRaceCoursePopular.Target = Common.AnalyzeTargetRaceCourse.Popular;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceCoursePopular.AnalyzeRaceCoursePopularExecute));
                        CancelFlag = AnalyzeRaceCoursePopular.CancelFlag;
                        NoDataFlag = AnalyzeRaceCoursePopular.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.KeibajoKyakushitsu:
                        AnalyzeRaceCourseFootQuality AnalyzeRaceCourseFootQuality = new AnalyzeRaceCourseFootQuality();
                        AnalyzeRaceCourseFootQuality.JyoCd = _KeibajoCd;
                        AnalyzeRaceCourseFootQuality.JyoNm = txtKeibajoName.Text; 
                        AnalyzeRaceCourseFootQuality.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceCourseFootQuality.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceCourseFootQuality.JyoNm = txtKeibajoName.Text;
                        AnalyzeRaceCourseFootQuality.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        AnalyzeRaceCourseFootQuality.Target = Common.AnalyzeTargetRaceCourse.FootQuality;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceCourseFootQuality.AnalyzeRaceCourseFootQualityExeCute));
                        CancelFlag = AnalyzeRaceCourseFootQuality.CancelFlag;
                        NoDataFlag = AnalyzeRaceCourseFootQuality.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.RecoveryRateRanking:
                        //払戻金ランキング
                        AnalyzeRaceRecoveryRanking AnalyzeRaceRecoveryRaking = new AnalyzeRaceRecoveryRanking();
                        // RecoveryRateRanking uses no race and no course. It works over the date
                        // range for the chosen target and result.
                        AnalyzeRaceRecoveryRaking.Target = (Common.AnalyzeTarget)Common.CIntEx(_AnalyzeTarget);
                        AnalyzeRaceRecoveryRaking.TargetName = txtAnalyzeTargetName.Text;
                        AnalyzeRaceRecoveryRaking.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceRecoveryRaking.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceRecoveryRaking.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        AnalyzeRaceRecoveryRaking.Result = (Common.AnalyzeResult)Common.CIntEx(_AnalyzeResult);
                        AnalyzeRaceRecoveryRaking.ResultName = txtResultName.Text;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceRecoveryRaking.AnalyzeRaceRecoveryRankingExecute));
                        CancelFlag = AnalyzeRaceRecoveryRaking.CancelFlag;
                        NoDataFlag = AnalyzeRaceRecoveryRaking.NoDataFlag;
                        break;
                    case Common.AnalyzeContent.ItemPerformanceList:
                        //商品別成績一覧
                        AnalyzeItemList AnalyzeRaceItemList = new AnalyzeItemList();
                        AnalyzeRaceItemList.Target = (Common.AnalyzeTarget)Common.CIntEx(_AnalyzeTarget);
                        AnalyzeRaceItemList.AnalyzeTargetName = txtAnalyzeTargetName.Text;
                        AnalyzeRaceItemList.DateFrom = _DateFrom.Replace("/", "");
                        AnalyzeRaceItemList.DateTo = _DateTo.Replace("/", "");
                        AnalyzeRaceItemList.DateString = txtDateFrom.Text + lblNamisen.Content + txtDateTo.Text;
                        // ItemPerformanceList is the only content that passes the picked horse,
                        // jockey or trainer code to its analyzer.
                        AnalyzeRaceItemList.Code = _Target;
                        AnalyzeRaceItemList.TargetName = txtTargetName.Text;
                        AnalyzeRaceItemList.Item = (Common.AnalyzeItem)Common.CIntEx(_AnalyzeItem1);
                        AnalyzeRaceItemList.ItemName = txtItemName.Text;
                        OutputFlag = Common.GsbWaitShow(true, new Common.waitProcFunc(AnalyzeRaceItemList.AnalyzeItemListExecute));
                        CancelFlag = AnalyzeRaceItemList.CancelFlag;
                        NoDataFlag = AnalyzeRaceItemList.NoDataFlag;
                        break;
                }
                
                //分析成功確認
                if (!OutputFlag)
                {
                    // When no output was produced, cancellation is reported first, then no data.
                    // Only when neither flag is set is the run treated as a failure. The AppJRAVAN
                    // error string is logged only if it is non-blank.
                    if (CancelFlag) { Common.LM.MsgBox("キャンセルされました。", MessageBoxImage.Warning, MessageBoxButton.OK, "情報"); }
                    else if (NoDataFlag) { Common.LM.MsgBox("分析対象データがありません。", MessageBoxImage.Information, MessageBoxButton.OK, "情報"); }
                    else
                    {
                        if (!Common.AppJRAVAN.BriraRenErrString.Trim().Equals(""))
                        {
                            Common.LM.ErrLog(Common.AppJRAVAN.BriraRenErrString);
                        }
                        Common.LM.MsgBox("分析失敗", MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    }
                }
                else
                {
                    string mes = "分析成功";
                    Common.LM.MsgBox(mes, MessageBoxImage.Information, MessageBoxButton.OK, "情報");
                }

                //操作履歴更新
                if (!SetFo_param(Common.MenuKbn.Operation)) return;
                Common.AppUma.FO_SEARCHCONDITIONSDataWrite(_fo_param);
                // NO_ERR and ERR_DATA_NOT_FOUND both count as success and refresh the operation
                // button. Any other status shows a message and logs only when an error string is
                // present; with a blank string nothing is shown.
                switch (Common.AppUma.BriraRenErrStatus)
                {
                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        Common.Operation.OperatonButtonShow();
                        break;
                    default:
                        if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
                        {
                            Common.LM.MsgBox("操作履歴の登録に失敗しました。", MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                            Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                        }
                        break;
                }

            }
            catch (Exception ex)
            {
                // Closes the wait display before the exception message appears. The finally block
                // closes it again on every path.
                Common.GsbWaitClose();
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                Common.GsbWaitClose();
                // The output folder opens only when an analyzer reported output, even if the
                // history step returned early.
                if (OutputFlag) Common.OutputFolderOpen();
            }
        }
        /// <summary>
        /// Applies the same validation as a run, then builds a multi-line summary of the conditions
        /// for FavoriteAddWindow. Each line is the picker button's caption, a full-width colon and
        /// the displayed value. Only the fields the content uses are listed, starting with the
        /// content itself.
        /// </summary>
        private void btnFavorite_Click(object sender, RoutedEventArgs e)
        {
            FavoriteAddWindow FavoriteAddWindow = null;
            string BunsekiJyoken = "";
            try
            {
                if (!CheckAll()) return;
                //2016/08/16_お気に入り件数超過確認対応　≫ここから
                if (Common.AppUma.GetAddFavoriteKeyNo() > 99)
                {
                    Common.LM.MsgBox("お気に入りの登録件数を超えているため登録できません。", MessageBoxImage.Information, MessageBoxButton.OK, "情報");
                    return;
                }
                //2016/08/16_お気に入り件数超過確認対応　≪ここまで

                Common.AnalyzeContent AnalyzeContent = (Common.AnalyzeContent)Common.CIntEx(_AnalyzeContent);
                // SetFo_param(Favorite) fills _fo_param with the favorite key kind. It does not
                // set FO_KeyNo, which only the operation kind sets. When the new window's ErrFlg
                // is set, no summary is built and nothing is shown.
                if (!SetFo_param(Common.MenuKbn.Favorite)) return;
                FavoriteAddWindow = new FavoriteAddWindow(_fo_param);
                if (!FavoriteAddWindow.ErrFlg) 
                {
                    switch (AnalyzeContent)
                    {
                        case Common.AnalyzeContent.RaceSelectInfo:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.ﾚｰｽ対象(ﾚｰｽ）レイアウトにする
                            BunsekiJyoken += System.Environment.NewLine + btnRaceSearch.Content + "：" + txtRaceName.Text;
                            break;
                        case Common.AnalyzeContent.RaceAnalyze:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.ﾚｰｽ対象(ﾚｰｽ,分析対象,分析項目,分析結果）レイアウトにする
                            BunsekiJyoken += System.Environment.NewLine + btnAnalyzeTarget.Content + "：" + txtAnalyzeTargetName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnRaceSearch.Content + "：" + txtRaceName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnItem.Content + "：" + txtItemName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnResult.Content + "：" + txtResultName.Text.Trim();
                            break;
                        case Common.AnalyzeContent.RaceRecoveryRate:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.ﾚｰｽ対象(ﾚｰｽ）レイアウトにする
                            BunsekiJyoken += System.Environment.NewLine + btnRaceSearch.Content + "：" + txtRaceName.Text.Trim();
                            break;
                        case Common.AnalyzeContent.KeibajoOdds:
                        case Common.AnalyzeContent.KeibajoWakujun:
                        case Common.AnalyzeContent.KeibajoBakenHaito:
                        case Common.AnalyzeContent.KeibajoNinki:
                        case Common.AnalyzeContent.KeibajoKyakushitsu:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.競馬場対象(競馬場,日付範囲）レイアウトにする
                            BunsekiJyoken += System.Environment.NewLine + btnKeibajo.Content + "：" + txtKeibajoName.Text.Trim();
                            // Date lines use the stored _DateFrom and _DateTo strings joined by
                            // the separator label's content, not the date text boxes.
                            BunsekiJyoken += System.Environment.NewLine + btnDate.Content + "：" + 
                                                                           _DateFrom + lblNamisen.Content + _DateTo;
                            break;
                        case Common.AnalyzeContent.ItemPerformanceList:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.分析内容が対象にする標準と異なるので、以下を表示する
                            BunsekiJyoken += System.Environment.NewLine + btnAnalyzeTarget.Content + "：" + txtAnalyzeTargetName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnDate.Content + "：" + 
                                                                            _DateFrom + lblNamisen.Content + _DateTo;
                            BunsekiJyoken += System.Environment.NewLine + btnTarget.Content + "：" + txtTargetName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnItem.Content + "：" + txtItemName.Text.Trim();
                            break;
                        case Common.AnalyzeContent.RecoveryRateRanking:
                            BunsekiJyoken = "";
                            //1.分析内容を対象にする
                            BunsekiJyoken += btnAnalyzeContent.Content + "：" + txtAnalyzeContentName.Text;
                            //2.分析内容が対象にする標準と異なるので、以下を表示する
                            BunsekiJyoken += System.Environment.NewLine + btnAnalyzeTarget.Content + "：" + txtAnalyzeTargetName.Text.Trim();
                            BunsekiJyoken += System.Environment.NewLine + btnDate.Content + "：" + 
                                                                           _DateFrom + lblNamisen.Content + _DateTo;
                            BunsekiJyoken += System.Environment.NewLine + btnResult.Content + "：" + txtResultName.Text.Trim();
                            break;
                    }
                    //ｳｨﾝﾄﾞｳ表示
                    FavoriteAddWindow.AnalyzeName = txtAnalyzeContentName.Text;
                    FavoriteAddWindow.BunsekiJyoken = BunsekiJyoken;
                    FavoriteAddWindow.ShowDialog();
                    FavoriteAddWindow.Close();
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                FavoriteAddWindow = null;
            }
        }
        /// <summary>
        /// Init() without the menu flag clears every other code and text box. It keeps the analysis
        /// content, its name and the current layout, so the same fields stay visible, now empty.
        /// </summary>
        private void btnClear_Click(object sender, RoutedEventArgs e)
        {
            try
            {   
               Init();
               }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Closes the window held in Common.Search when there is one. For this class,
        /// Window_Closing turns that close into a hide unless the application is closing.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (Common.Search != null)
                {
                    Common.Search.Close();
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// While Common.AppClose is false, every close is cancelled and the window is hidden
        /// instead. The same instance, with its fields, stays alive for RefreshOrder to reuse and
        /// show again.
        /// </summary>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                if (!Common.AppClose)
                {
                    e.Cancel = true;
                    this.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// ｳｨﾝﾄﾞｳ表示位置設定
        /// </summary>
        public void SetWindowShowPoint()
        {
            try
            {
                //表示位置
                this.Left = 200;
                this.Top = 87;
                //ウィンドウサイズ
                this.Width = SystemParameters.WorkArea.Width - this.Left;
                this.Height = _WindowHeight;
                //TaskbarItemInfo設定
                Thickness ThumbnailClipMargin = new Thickness();
                ThumbnailClipMargin.Left = 0d;
                ThumbnailClipMargin.Top = 0d;
                ThumbnailClipMargin.Right = this.Width - 300;
                ThumbnailClipMargin.Bottom = this.Height - 200;
                this.TaskbarItemInfo.ThumbnailClipMargin = ThumbnailClipMargin;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// ﾏｳｽｷｰﾌﾟ处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            try
            {
                //ｳｨﾝﾄﾞｳ移動中の場合、ｽﾄｯﾌﾟ
                moveWindowFlag = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /// <summary>
        /// Records the grab point relative to the window. Window_MouseMove needs it to keep the
        /// cursor over the same spot while the window follows.
        /// </summary>
        private void Title_MouseDown(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                //ﾏｳｽ正しくﾘﾘｰｽされたかﾁｪｯｸ
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    //ﾏｳｽ位置取得 
                    Point point = e.GetPosition(this);
                    pointMouse = point;
                    //ﾏｳｽｷｬﾌﾟ移動開始
                    moveWindowFlag = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
     
        /// <summary>
        /// ﾏｳｽ移動处理
        /// ﾏｳｽﾎﾞﾀﾝが押下されたまま移動するとき
        /// 呼ばれる
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>  
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // The pressed-button check makes moves with the button released do nothing. This also
            // stops a drag whose mouse-up landed outside the window and was missed.
            try
            {
                //ﾏｳｽが押下されているか?
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    //ﾏｳｽｷﾞｬﾌﾟ移動中か?
                    Point p = e.GetPosition(this);
                    if (moveWindowFlag)
                    {
                        // Moves the window by the cursor's offset from the grab point. For a grab
                        // at (50,10), a reading of (60,15) adds 10 to Left and 5 to Top, which
                        // puts the cursor back at (50,10) relative to the window, ready for the
                        // next step.
                        Left = Left + (p.X - pointMouse.X);
                        Top = Top + (p.Y - pointMouse.Y);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Resets every selected code to empty and the race to a new struct. The analysis content
        /// is reset only when IsMenuCLear is true. No controls are touched, so text boxes and
        /// layout have to be refreshed separately.
        /// </summary>
        public void InitParameter(bool IsMenuCLear = false) 
        {
            try
            {
                if (IsMenuCLear) _AnalyzeContent = "";
                _AnalyzeRange = "";
                _AnalyzeTarget = "";
                _DateFrom = "";
                _DateTo = "";
                _RaceInfo = new JVData_Struct.JV_RA_RACE();
                _Target = "";
                _AnalyzeItem1 = "";
                _AnalyzeResult = "";
                _KeibajoCd = "";

            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Clears the displayed names and resets the codes through InitParameter, which is called
        /// without its flag, so _AnalyzeContent keeps its value. IsMenuCLear here only decides
        /// whether the content text box is cleared. Exceptions are rethrown to the calling handler,
        /// which reports them.
        /// </summary>
        private void Init(bool IsMenuCLear = false)
        {
            try
            {
                InitParameter();
                if (IsMenuCLear) txtAnalyzeContentName.Text = "";
                txtAnalyzeTargetName.Text = "";
                txtDateFrom.Text = "";
                txtDateTo.Text = "";
                txtRaceName.Text = "";
                txtTargetName.Text = "";
                txtItemName.Text = "";
                txtResultName.Text = "";
                txtKeibajoName.Text = "";
                InitParameter();
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Rebuilds the window from saved conditions. It hides the window, clears the fields, loads
        /// condition rows for the menu kind and key number, and copies each row into the field its
        /// JokenId names. It then turns the codes back into display names and reruns LayoutSet. The
        /// finally block shows the window again only when a content code is set, even after an
        /// early return or an exception.
        /// </summary>
        public void RefreshOrder()
        {
            try
            {
                this.Visibility = Visibility.Hidden;
                Init();
                switch (_MenuKbn)
                {
                    case Common.MenuKbn.Favorite:
                    case Common.MenuKbn.Operation:
                        // The menu kind's number is passed as a string. The operation key is used
                        // when it is non-empty; otherwise the favorite key is used.
                        AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS[] ary_FO_SEARCHCONDITIONS = Common.AppUma.GetFO_SEARCHCONDITIONSData(Common.CStrEx((int)_MenuKbn, true), _OperationKeyNo == "" ? FavoriteKeyNo : OperationKeyNo);
                        // Any status other than NO_ERR or ERR_DATA_NOT_FOUND logs the error
                        // string, if present, and returns before any field is filled. The finally
                        // block still decides whether the window is shown.
                        switch (Common.AppUma.BriraRenErrStatus)
                        {
                            case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                            case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                                break;
                            default:
                                if (!Common.AppUma.BriraRenErrString.Trim().Equals(""))
                                {
                                    Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                                }
                                return;
                        }

                        foreach (AnalyzeUmaAppTable.APP_FO_SEARCHCONDITIONS ary in ary_FO_SEARCHCONDITIONS)
                        {
                            // Each row carries one condition id and its value. Ids without a case
                            // are skipped, and a later row with the same id overwrites an earlier
                            // one.
                            switch ((Common.SearchConditions)Common.CIntEx(ary.JokenId))
                            {
                                case Common.SearchConditions.AnalyzeContent:
                                    _AnalyzeContent = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.AnalyzeTarget:
                                    _AnalyzeTarget = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.DateFrom:
                                    _DateFrom = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.DateTo:
                                    _DateTo = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.RaceKey:
                                    //ﾚｰｽ情報保存
                                    
                                    JVData_Struct.JV_RA_RACE RaceInfo = new JVData_Struct.JV_RA_RACE();
                                    string id = ary.JokenValue.Trim();
                                    Common.AppJRAVAN.GfnGetJvRaRaceData(ref RaceInfo, id);
                                    _RaceInfo = RaceInfo;
                                    break;
                                case Common.SearchConditions.TargetHorse:
                                    // A horse, jockey or trainer row also replaces _AnalyzeTarget
                                    // when it does not already hold the matching target, so the
                                    // name lookup below searches the right table.
                                    if (Common.CIntEx(_AnalyzeTarget) != ((int)Common.AnalyzeTarget.Racehorse))
                                        _AnalyzeTarget = Common.AnalyzeTarget.Racehorse.ToString();
                                    _Target = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.TargetJockey:
                                    if (Common.CIntEx(_AnalyzeTarget) != ((int)Common.AnalyzeTarget.Jockey))
                                        _AnalyzeTarget = Common.AnalyzeTarget.Jockey.ToString();
                                    _Target = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.TargetTrainer:
                                    if (Common.CIntEx(_AnalyzeTarget) != ((int)Common.AnalyzeTarget.Trainer))
                                        _AnalyzeTarget = Common.AnalyzeTarget.Trainer.ToString();
                                    _Target = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.AnalyzeItem1:
                                    _AnalyzeItem1 = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.AnalyzeItem2:
                                    _AnalyzeItem2 = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.AnalyzeResult:
                                    _AnalyzeResult = ary.JokenValue.Trim();
                                    break;
                                case Common.SearchConditions.Keibajo:
                                    _KeibajoCd = ary.JokenValue.Trim();
                                    break;
                            }
                        }
                        break;
                    case Common.MenuKbn.Normal:
                        break;
                    default:
                        break;
                }
                // The content name is set even for an empty code. The other boxes are filled only
                // for non-empty codes and otherwise keep the blanks Init left.
                txtAnalyzeContentName.Text = Common.GetAnalyzeContentName(_AnalyzeContent);
                if (_AnalyzeTarget != "") txtAnalyzeTargetName.Text = Common.GetAnalyzeTargetName(_AnalyzeTarget);
                // Saved dates are parsed and shown as yyyy/MM/dd. A stored value that
                // DateTime.Parse rejects throws out of RefreshOrder to its caller.
                if (_DateFrom != "") txtDateFrom.Text = DateTime.Parse(_DateFrom).ToString("yyyy/MM/dd");
                if (_DateTo != "") txtDateTo.Text = DateTime.Parse(_DateTo).ToString("yyyy/MM/dd");
                // Only a race whose id has a non-null year gets a name. A row-less load leaves the
                // new struct from InitParameter, so the box stays blank.
                if (_RaceInfo.id.Year != null) txtRaceName.Text = Common.CreateRaceName(_RaceInfo, false);
                if (_Target != "") 
                {
                    switch ((Common.AnalyzeTarget)Common.CIntEx(_AnalyzeTarget))
                    {
                        case Common.AnalyzeTarget.Racehorse:
                            List<JVData_Struct.JV_UM_UMA> UmaData = null;
                            // Each lookup reads by code with READ_FIRST. On success, the first
                            // element of the returned list supplies the name. On failure,
                            // GfnDbErrorCheck handles the database status and the box is left
                            // empty.
                            if (Common.AppJRAVAN.GfnGetJvUmaData(BriraRen.BriraRen.READMODE.READ_FIRST, _Target.Trim(), ref UmaData))
                            {

                                txtTargetName.Text = UmaData[0].Bamei.Trim();
                            }
                            else
                            {
                                Common.AppUma.GfnDbErrorCheck();
                                txtTargetName.Text = "";
                            }
                            break;
                        case Common.AnalyzeTarget.Jockey:
                            List<JVData_Struct.JV_KS_KISYU> KisyuData = null;
                            if (Common.AppJRAVAN.GfnGetJvKisyuData(BriraRen.BriraRen.READMODE.READ_FIRST, _Target.Trim(), ref KisyuData))
                            {

                                txtTargetName.Text = KisyuData[0].KisyuName.Trim();
                            }
                            else
                            {
                                Common.AppUma.GfnDbErrorCheck();
                                txtTargetName.Text = "";
                            }
                            break;
                        case Common.AnalyzeTarget.Trainer:
                            List<JVData_Struct.JV_CH_CHOKYOSI> ChokyosiData = null;
                            if (Common.AppJRAVAN.GfnGetJvChokyoshiData(BriraRen.BriraRen.READMODE.READ_FIRST, _Target.Trim(), ref ChokyosiData))
                            {

                                txtTargetName.Text = ChokyosiData[0].ChokyosiName.Trim();
                            }
                            else
                            {
                                Common.AppUma.GfnDbErrorCheck();
                                txtTargetName.Text = "";
                            }
                            break;
                    }
                    
                }
                if (_AnalyzeItem1 != "") txtItemName.Text = Common.GetAnalyzeItemName(_AnalyzeItem1);
                if (_AnalyzeResult != "") txtResultName.Text = Common.GetAnalyzeResultName(_AnalyzeResult);
                // The race-course name comes from the JV code table rather than from a database
                // read.
                if (_KeibajoCd != "") txtKeibajoName.Text = UmaJVData.JVData_CodeInf.GfnGetName_Keibajo(_KeibajoCd);
                LayoutSet();
               
              
            }
            catch (Exception e)
            {
                throw e;
            }
            finally 
            {
                if(_AnalyzeContent != "")
                    this.Visibility = Visibility.Visible;
                
            }
        }
        /// <summary>
        /// ﾚｲｱｳﾄ設定
        /// </summary>
        private void LayoutSet()
        {
            //表示行数
            int row = 0;
            try
            {
                //ﾎﾞﾀﾝ・ﾃｷｽﾄをすべて非表示に変更
                btnAnalyzeTarget.Visibility = Visibility.Hidden;
                txtAnalyzeTargetName.Visibility = Visibility.Hidden;
                btnDate.Visibility = Visibility.Hidden;
                lblNamisen.Visibility = Visibility.Hidden;
                txtDateFrom.Visibility = Visibility.Hidden;
                txtDateTo.Visibility = Visibility.Hidden;
                btnTarget.Visibility = Visibility.Hidden;
                txtTargetName.Visibility = Visibility.Hidden;
                btnRaceSearch.Visibility = Visibility.Hidden;
                txtRaceName.Visibility = Visibility.Hidden;
                btnItem.Visibility = Visibility.Hidden;
                txtItemName.Visibility = Visibility.Hidden;
                btnResult.Visibility = Visibility.Hidden;
                txtResultName.Visibility = Visibility.Hidden;
                btnKeibajo.Visibility = Visibility.Hidden;
                txtKeibajoName.Visibility = Visibility.Hidden;

                switch ((Common.AnalyzeContent)Common.CIntEx(_AnalyzeContent))
                {
                    case Common.AnalyzeContent.RaceSelectInfo:
                        btnRaceSearch.Visibility = Visibility.Visible;
                        txtRaceName.Visibility = Visibility.Visible;
                        //座標設定
                        btnRaceSearch.Margin = _Row1LeftBtnMargin;
                        txtRaceName.Margin = _Row1LeftTxtMargin;
                        row = 1;
                        break;
                    case Common.AnalyzeContent.RaceAnalyze:
                        btnAnalyzeTarget.Visibility = Visibility.Visible;
                        txtAnalyzeTargetName.Visibility = Visibility.Visible;
                        btnRaceSearch.Visibility = Visibility.Visible;
                        txtRaceName.Visibility = Visibility.Visible;
                        btnItem.Visibility = Visibility.Visible;
                        txtItemName.Visibility = Visibility.Visible;
                        btnResult.Visibility = Visibility.Visible;
                        txtResultName.Visibility = Visibility.Visible;
                        //座標設定
                        btnAnalyzeTarget.Margin = _Row1LeftBtnMargin;
                        txtAnalyzeTargetName.Margin = _Row1LeftTxtMargin;
                        btnRaceSearch.Margin = _Row2LeftBtnMargin;
                        txtRaceName.Margin = _Row2LeftTxtMargin;
                        // RaceAnalyze puts the item on the left of row 3 and the result on its
                        // right, so four fields fit in three rows.
                        btnItem.Margin = _Row3LeftBtnMargin;
                        txtItemName.Margin = _Row3LeftTxtMargin;
                        btnResult.Margin = _Row3RightBtnMargin;
                        txtResultName.Margin = _Row3RightTxtMargin;
                        row = 3;
                        break;
                    case Common.AnalyzeContent.RaceRecoveryRate:
                        btnRaceSearch.Visibility = Visibility.Visible;
                        txtRaceName.Visibility = Visibility.Visible;
                        //座標設定
                        btnRaceSearch.Margin = _Row1LeftBtnMargin;
                        txtRaceName.Margin = _Row1LeftTxtMargin;
                        row = 1;
                        break;
                    case Common.AnalyzeContent.KeibajoOdds:
                    case Common.AnalyzeContent.KeibajoWakujun:
                    case Common.AnalyzeContent.KeibajoBakenHaito:
                    case Common.AnalyzeContent.KeibajoNinki:
                    case Common.AnalyzeContent.KeibajoKyakushitsu:
                        btnKeibajo.Visibility = Visibility.Visible;
                        txtKeibajoName.Visibility = Visibility.Visible;
                        btnDate.Visibility = Visibility.Visible;
                        lblNamisen.Visibility = Visibility.Visible;
                        txtDateFrom.Visibility = Visibility.Visible;
                        txtDateTo.Visibility = Visibility.Visible;
                        //座標設定
                        btnKeibajo.Margin = _Row1LeftBtnMargin;
                        txtKeibajoName.Margin = _Row1LeftTxtMargin;

                        // The race-course contents put the date range on the right half of the
                        // course row, so one row holds all of their fields.
                        btnDate.Margin = _Row1RightBtnMargin;
                        txtDateFrom.Margin = _Row1RightTxtMargin;
                        lblNamisen.Margin = _Row1RightTxt2Margin;
                        txtDateTo.Margin = _Row1RightTxt3Margin;
                        row = 1;
                        break;
                    case Common.AnalyzeContent.ItemPerformanceList:
                        btnAnalyzeTarget.Visibility = Visibility.Visible;
                        txtAnalyzeTargetName.Visibility = Visibility.Visible;
                        btnDate.Visibility = Visibility.Visible;
                        lblNamisen.Visibility = Visibility.Visible;
                        txtDateFrom.Visibility = Visibility.Visible;
                        txtDateTo.Visibility = Visibility.Visible;
                        btnTarget.Visibility = Visibility.Visible;
                        txtTargetName.Visibility = Visibility.Visible;
                        btnItem.Visibility = Visibility.Visible;
                        txtItemName.Visibility = Visibility.Visible;
                        //座標設定
                        btnAnalyzeTarget.Margin = _Row1LeftBtnMargin;
                        txtAnalyzeTargetName.Margin = _Row1LeftTxtMargin;

                        btnDate.Margin = _Row1RightBtnMargin;
                        txtDateFrom.Margin = _Row1RightTxtMargin;
                        lblNamisen.Margin = _Row1RightTxt2Margin;
                        txtDateTo.Margin = _Row1RightTxt3Margin;

                        btnTarget.Margin = _Row2LeftBtnMargin;
                        txtTargetName.Margin = _Row2LeftTxtMargin;

                        btnItem.Margin = _Row3LeftBtnMargin;
                        txtItemName.Margin = _Row3LeftTxtMargin;
                        row = 3;
                        break;
                    case Common.AnalyzeContent.RecoveryRateRanking:
                        btnAnalyzeTarget.Visibility = Visibility.Visible;
                        txtAnalyzeTargetName.Visibility = Visibility.Visible;
                        btnDate.Visibility = Visibility.Visible;
                        lblNamisen.Visibility = Visibility.Visible;
                        txtDateFrom.Visibility = Visibility.Visible;
                        txtDateTo.Visibility = Visibility.Visible;
                        btnResult.Visibility = Visibility.Visible;
                        txtResultName.Visibility = Visibility.Visible;
                        //座標設定
                        btnAnalyzeTarget.Margin = _Row1LeftBtnMargin;
                        txtAnalyzeTargetName.Margin = _Row1LeftTxtMargin;

                        btnDate.Margin = _Row1RightBtnMargin;
                        txtDateFrom.Margin = _Row1RightTxtMargin;
                        lblNamisen.Margin = _Row1RightTxt2Margin;
                        txtDateTo.Margin = _Row1RightTxt3Margin;

                        btnResult.Margin = _Row2LeftBtnMargin;
                        txtResultName.Margin = _Row2LeftTxtMargin;
                        row = 2;
                        break;
                }
                // Row count 1 gives button Y 127, window 258 and grid 165. Row count 2 gives 168,
                // 299 and 206. Row count 3 gives 209, 340 and 247.
                switch (row)
                {
                    case 1:
                        btnStart.Margin = _Row3StartBtnMargin;
                        btnFavorite.Margin = _Row3FavoriteBtnMargin;
                        btnClear.Margin = _Row3ClearBtnMargin;
                        SearchGrid.Height = _Row3WindowHeight - _GridHeightSub;
                        this.Height = _Row3WindowHeight;
                        break;
                    case 2:
                        btnStart.Margin = _Row4StartBtnMargin;
                        btnFavorite.Margin = _Row4FavoriteBtnMargin;
                        btnClear.Margin = _Row4ClearBtnMargin;
                        SearchGrid.Height = _Row4WindowHeight - _GridHeightSub;
                        this.Height = _Row4WindowHeight;
                        break;
                    case 3:
                        btnStart.Margin = _StartBtnMargin;
                        btnFavorite.Margin = _FavoriteBtnMargin;
                        btnClear.Margin = _ClearBtnMargin;
                        SearchGrid.Height = _WindowHeight - _GridHeightSub;
                        this.Height = _WindowHeight;
                        break;
                }

                //分析内容変更不可
                btnAnalyzeContent.IsEnabled = false;
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Refills _fo_param with the conditions the current content uses, keyed by
        /// SearchConditions ids. This matches what CheckAll requires and what RefreshOrder reads
        /// back. For a content with no case it returns false, after the content entry has already
        /// been added.
        /// </summary>
        private bool SetFo_param(Common.MenuKbn menu) 
        {
            bool rtn;
            try
            {
                _fo_param.Clear();
                _fo_param.FO_KeyKbn = menu;
                // Operation history is saved under the fixed key number "1". Favorites leave
                // FO_KeyNo as Clear left it.
                if (menu == Common.MenuKbn.Operation) _fo_param.FO_KeyNo = "1";
                _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeContent, _AnalyzeContent);
                switch ((Common.AnalyzeContent)Common.CIntEx(_AnalyzeContent))
                {
                    case Common.AnalyzeContent.RaceSelectInfo:
                        // Races are saved as a key built by CreateRaceKey. RefreshOrder reads it
                        // back through GfnGetJvRaRaceData.
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.RaceKey, Common.CreateRaceKey(_RaceInfo));
                        break;
                    case Common.AnalyzeContent.RaceAnalyze:
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeTarget, _AnalyzeTarget);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.RaceKey, Common.CreateRaceKey(_RaceInfo));
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeItem1, _AnalyzeItem1);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeResult, _AnalyzeResult);
                        break;
                    case Common.AnalyzeContent.RaceRecoveryRate:
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.RaceKey, Common.CreateRaceKey(_RaceInfo));
                        break;
                    case Common.AnalyzeContent.KeibajoOdds:
                    case Common.AnalyzeContent.KeibajoWakujun:
                    case Common.AnalyzeContent.KeibajoBakenHaito:
                    case Common.AnalyzeContent.KeibajoNinki:
                    case Common.AnalyzeContent.KeibajoKyakushitsu:
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.Keibajo, _KeibajoCd);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateFrom, _DateFrom);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateTo, _DateTo);
                        break;
                    case Common.AnalyzeContent.ItemPerformanceList:
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeTarget, _AnalyzeTarget);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateFrom, _DateFrom);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateTo, _DateTo);
                        // Exactly one target id is written, chosen by the analysis target. A
                        // target code with no case here writes no target entry, while the item is
                        // still added.
                        switch ((Common.AnalyzeTarget)Common.CIntEx(_AnalyzeTarget))
                        {
                            case Common.AnalyzeTarget.Racehorse:
                                _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.TargetHorse, _Target);
                                break;
                            case Common.AnalyzeTarget.Jockey:
                                _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.TargetJockey, _Target);
                                break;
                            case Common.AnalyzeTarget.Trainer:
                                _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.TargetTrainer, _Target);
                                break;
                        }
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeItem1, _AnalyzeItem1);
                        break;
                    case Common.AnalyzeContent.RecoveryRateRanking:
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeTarget, _AnalyzeTarget);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateFrom, _DateFrom);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.DateTo, _DateTo);
                        _fo_param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeResult, _AnalyzeResult);
                        break;
                    default:
                        return false;
                }
                rtn = true;
            }
            catch (Exception e)
            {
                throw e;
            }
            return rtn;
        }
        /// <summary>
        /// Checks the required fields for the current content in display order. For the first
        /// missing or invalid field it shows a warning and returns false. Content values with no
        /// case pass with true.
        /// </summary>
        private bool CheckAll()
        {
            bool rtn = false;
            try
            {
                switch ((Common.AnalyzeContent)Common.CIntEx(_AnalyzeContent))
                {
                    case Common.AnalyzeContent.RaceSelectInfo:
                        if (_RaceInfo.id.Year == null)
                        {
                            Common.LM.MsgBox("分析するレースを選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    case Common.AnalyzeContent.RaceAnalyze:
                        // RaceAnalyze checks the target, then the race, then the item, then the
                        // result, so the user is guided through the fields top to bottom.
                        if (Common.CStrEx(_AnalyzeTarget, true) == "")
                        {
                            Common.LM.MsgBox("分析対象を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (_RaceInfo.id.Year == null)
                        {
                            Common.LM.MsgBox("分析するレースを選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_AnalyzeItem1, true) == "")
                        {
                            Common.LM.MsgBox("分析項目を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_AnalyzeResult, true) == "")
                        {
                            Common.LM.MsgBox("分析結果を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    case Common.AnalyzeContent.RaceRecoveryRate:
                        if (_RaceInfo.id.Year == null)
                        {
                            Common.LM.MsgBox("分析するレースを選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    case Common.AnalyzeContent.KeibajoOdds:
                    case Common.AnalyzeContent.KeibajoWakujun:
                    case Common.AnalyzeContent.KeibajoBakenHaito:
                    case Common.AnalyzeContent.KeibajoNinki:
                    case Common.AnalyzeContent.KeibajoKyakushitsu:
                        if (Common.CStrEx(_KeibajoCd, true) == "")
                        {
                            Common.LM.MsgBox("競馬場を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateFrom, true) == "")
                        {
                            Common.LM.MsgBox("開始日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateTo, true) == "")
                        {
                            Common.LM.MsgBox("終了日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.DateSerialEx(_DateFrom) > Common.DateSerialEx(_DateTo))
                        {
                            Common.LM.MsgBox("開始日付には終了日付より小さい日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    case Common.AnalyzeContent.ItemPerformanceList:
                        if (Common.CStrEx(_AnalyzeTarget, true) == "")
                        {
                            Common.LM.MsgBox("分析対象を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateFrom, true) == "")
                        {
                            Common.LM.MsgBox("開始日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateTo, true) == "")
                        {
                            Common.LM.MsgBox("終了日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.DateSerialEx(_DateFrom) > Common.DateSerialEx(_DateTo))
                        {
                            Common.LM.MsgBox("開始日付には終了日付より小さい日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_Target, true) == "")
                        {
                            Common.LM.MsgBox("対象を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_AnalyzeItem1, true) == "")
                        {
                            Common.LM.MsgBox("分析項目を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    case Common.AnalyzeContent.RecoveryRateRanking:
                        if (Common.CStrEx(_AnalyzeTarget, true) == "")
                        {
                            Common.LM.MsgBox("分析対象を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateFrom, true) == "")
                        {
                            Common.LM.MsgBox("開始日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_DateTo, true) == "")
                        {
                            Common.LM.MsgBox("終了日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.DateSerialEx(_DateFrom) > Common.DateSerialEx(_DateTo))
                        {
                            Common.LM.MsgBox("開始日付には終了日付より小さい日付を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else if (Common.CStrEx(_AnalyzeResult, true) == "")
                        {
                            Common.LM.MsgBox("分析結果を選択してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        }
                        else
                        {
                            rtn = true;
                        }
                        break;
                    default:
                        rtn = true;
                        break;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
            return rtn;
        }
    }
}
