/*
 * Provides a dialog for picking one racehorse, jockey or trainer by the kana initial of its name,
 * and returns the picked code and name through public properties once the window closes. Clicking
 * or hovering a row button fills the column buttons, and choosing a column looks up a half-width
 * katakana key in a grid parallel to the displayed one. That key goes to the matching
 * Common.AppJRAVAN fetch for the current SearchMode, along with the btnIntai toggle. Results
 * arrive fifteen per page as buttons stacked in Item, and the kana of the last shown entry is the
 * starting point for each further page. Scrolling past three quarters of the list loads the next
 * page while blnSearchEnd is false, and clicking a result button sets SelectRtn, SelectCode and
 * SelectName and closes the window.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using static JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    public partial class GojuonSearchWindow : Window
    {
        /// <summary>
        /// Selects which fetch method and which record fields GetGojuonData and the scroll handler
        /// use; the title suffix added in Window_Loaded also depends on it.
        /// </summary>
        public enum SearchTBL { UM_UMA, KS_KISYU, CH_CHOKYOSI }
        /// <summary>
        /// Passed to every paging fetch call as the page size, and also compared against the loop
        /// index: the entry at index 15 (the sixteenth) is not shown and only marks that another
        /// page exists.
        /// </summary>
        private const int PAGE_COUNT = 15;

        //【検索名部・検索コード】*********************
        private string[,] ArryDispGojuon = {
         {"あ","い","う","え","お"},
         {"か","き","く","け","こ"},
         {"さ","し","す","せ","そ"},
         {"た","ち","つ","て","と"},
         {"な","に","ぬ","ね","の"},
         {"は","ひ","ふ","へ","ほ"},
         {"ま","み","む","め","も"},
         {"や","" ,"ゆ","" ,"よ"},
         {"ら","り","る","れ","ろ"},
         {"わ","" ,"を","" ,"ん"}
        };
        /// <summary>
        /// Half-width katakana search keys with the same 10 by 5 shape as ArryDispGojuon, so [row,
        /// column] gives the key for the kana shown at that cell. For example, row 1 and column 2
        /// display "く" and search with "ｸ". The empty cells in the ya and wa rows match the step
        /// buttons whose content is "", and the click handlers return before reaching a search for
        /// them.
        /// </summary>
        private string[,] ArrySearchGojuon = {
         {"ｱ","ｲ","ｳ","ｴ","ｵ"},
         {"ｶ","ｷ","ｸ","ｹ","ｺ"},
         {"ｻ","ｼ","ｽ","ｾ","ｿ"},
         {"ﾀ","ﾁ","ﾂ","ﾃ","ﾄ"},
         {"ﾅ","ﾆ","ﾇ","ﾈ","ﾉ"},
         {"ﾊ","ﾋ","ﾌ","ﾍ","ﾎ"},
         {"ﾏ","ﾐ","ﾑ","ﾒ","ﾓ"},
         {"ﾔ","" ,"ﾕ","" ,"ﾖ"},
         {"ﾗ","ﾘ","ﾙ","ﾚ","ﾛ"},
         {"ﾜ","" ,"ｦ","" ,"ﾝ"}
        };

        /// <summary>
        /// True from a left press on the title area until the mouse button is released;
        /// Window_MouseMove only moves the window while it is set.
        /// </summary>
        private bool moveWindowFlag = false;
        /// <summary>
        /// Press position relative to the window, stored by Title_MouseDown. The (-1, -1) start
        /// value is never used for moving, because moveWindowFlag only becomes true after this
        /// point has been overwritten.
        /// </summary>
        private Point pointMouse = new Point(-1, -1);

        //五十音行リスト
        private List<MiroTia.PushButton> _GojuonLine;

        //五十音行位置
        private int SelectGojuonLine = -1;
        //五十音段位置
        private int SelectGojuonStep = -1;

        /// <summary>
        /// True only while btnLine_MouseMove runs btnLine_Click, so that a hover previews a row
        /// without marking its button as pushed.
        /// </summary>
        private bool blnLineMouseMove;
        /// <summary>
        /// Same role for btnStep_MouseMove and btnStep_Click: a hovered column loads results but
        /// leaves every step button unpushed.
        /// </summary>
        private bool blnStepMouseMove;

        //五十音段リスト
        private List<MiroTia.PushButton> _GojuonStep;

        //検索名リスト
        private List<MiroTia.PushButton> _SearchName;
        /// <summary>
        /// One entry per result button, kept at the same index as _SearchName, so btnbtnName_Click
        /// can map a clicked button's position to its code and name. It grows across pages, and
        /// only a new first search replaces it.
        /// </summary>
        private List<mGojuon> _mGojuon;

        //競走馬データ
        private List<JV_UM_UMA> _UMAdata;
        //騎手データ
        private List<JV_KS_KISYU> _KISYUdata;
        //調教師データ
        private List<JV_CH_CHOKYOSI> _CHOKYOSIdata;

        /// <summary>
        /// Code, display name and kana of one result. Because this is a struct, each _mGojuon.Add
        /// stores a copy, so reusing one local mdata across loop passes does not change entries
        /// already added.
        /// </summary>
        private struct mGojuon
        {
            public string SearchCode;
            public string SearchName;
            public string SearchKana;

            public void Initialize()
            {
                SearchCode = "";
                SearchName = "";
                SearchKana = "";
            }
        }
        public GojuonSearchWindow()
        {
            try
            {
                InitializeComponent();
                // The row and column lists must be built here, before the hide loop below and
                // before any click or hover handler reads them.
                SetListbtnGojuonLine();
                SetListbtnGojuonStep();
                //五十音行位置
                SelectGojuonLine = -1;
                //五十音段位置
                SelectGojuonStep = -1;

                //検索名リスト
                SetListbtnName();

                //初期化
                strSelectCode = "";
                strSelectName = "";
                blnSelectRtn = false;

                // The column buttons stay hidden until a row is chosen. ClearMeisaiArea(true)
                // further down calls Clear on _SearchName, so SetListbtnName must already have
                // created that list.
                GrdStep.Visibility = Visibility.Hidden;
                //隠しボタン
                for (int i = 0; i <= _GojuonStep.Count - 1; i++)
                {
                    _GojuonStep[i].Pushed = false;
                    _GojuonStep[i].Visibility = Visibility.Hidden;
                }
                //検索履歴をクリア
                ClearMeisaiArea(true);
                //btnIntaiを検索解除にする。
                btnIntai.Pushed = false;

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// The default mode is trainers. A caller must set SearchMode before the window loads,
        /// because Window_Loaded builds the title from it and every search reads it.
        /// </summary>
        private SearchTBL intSearchMode = SearchTBL.CH_CHOKYOSI;
        public SearchTBL SearchMode
        {
            get { return intSearchMode; }
            set { intSearchMode = value; }
        }

        /// <summary>
        /// Becomes true only when a result button matching a stored entry is clicked. A caller can
        /// test it after the window closes to tell a selection apart from btnClose or the window
        /// being closed any other way.
        /// </summary>
        private bool blnSelectRtn = false;
        /// <summary>
        /// OKボタン判定
        /// </summary>
        public bool SelectRtn
        {
            get { return blnSelectRtn; }
            set { blnSelectRtn = value; }
        }

        /// <summary>
        /// Taken from the SearchCode of the clicked entry (the trimmed KettoNum, KisyuCode or
        /// ChokyosiCode, depending on the mode); it stays "" if nothing was picked.
        /// </summary>
        private string strSelectCode = "";
        /// <summary>
        /// 選択コード
        /// </summary>
        public string SelectCode
        {
            get { return strSelectCode; }
            set { strSelectCode = value; }
        }

        private string strSelectName = "";
        /// <summary>
        /// 選択名
        /// </summary>
        public string SelectName
        {
            get { return strSelectName; }
            set { strSelectName = value; }
        }


        /// <summary>
        /// フォーム初期化時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                // Appends a bracketed label for the current mode to whatever text the title label
                // already has, so the label must hold its base text before this runs.
                switch (intSearchMode)
                {
                    case SearchTBL.UM_UMA:
                        TitleLabel.Content = TitleLabel.Content.ToString() + "（競走馬）";
                        break;
                    case SearchTBL.KS_KISYU:
                        TitleLabel.Content = TitleLabel.Content.ToString() + "（騎手）";
                        break;
                    case SearchTBL.CH_CHOKYOSI:
                        TitleLabel.Content = TitleLabel.Content.ToString() + "（調教師）";
                        break;
                }
                // Copies the finished label text to the window title, so the caption and the
                // in-window label read the same.
                this.Title = TitleLabel.Content.ToString();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// 閉じるボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Close();
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// 引退検索切替
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnIntai_Click(object sender, RoutedEventArgs e)
        {
            // Switching this toggle resets the whole search: row and column selections are
            // cleared, the column grid is hidden and the results are removed, because results
            // already shown were fetched with the old flag value.
            try
            {
                //行選択を解除
                for (int i = 0; i <= _GojuonLine.Count - 1; i++)
                {
                    _GojuonLine[i].Pushed = false;
                }
                //五十音行位置
                SelectGojuonLine = -1;

                //五十音段非表示
                GrdStep.Visibility = Visibility.Hidden;
                //五十音段位置
                SelectGojuonStep = -1;

                ClearMeisaiArea(true);

                // The new state of btnIntai.Pushed is passed as the first argument of every later
                // fetch call, both first pages and further pages.
                if (btnIntai.Pushed)
                {
                    btnIntai.Pushed = false;
                }
                else
                {
                    btnIntai.Pushed = true;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// 五十音行クリック時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnLine_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                int inti = 0;
                int intAddNum = 0;

                // Every row button shares this handler, so the clicked row is found by comparing
                // Name against _GojuonLine rather than through a separate handler per row.
                MiroTia.PushButton btnGojuonLine = (MiroTia.PushButton)sender;

                //五十音段表示
                GrdStep.Visibility = Visibility.Visible;

                // Results from any earlier row are cleared first, so an empty row still leaves the
                // result area empty.
                ClearMeisaiArea(true);

                //データがない行
                if (btnGojuonLine.Content.Equals(""))
                {
                    // Rows whose button content is "" stop here. The column grid has already been
                    // made visible, but its labels are left unchanged.
                    return;
                }

                //指定された行以外の五十音行ボタンを無効化
                for (int i = 0; i <= _GojuonLine.Count - 1; i++)
                {
                    // Every row button is unpushed first, so at most one row is marked, and only
                    // after a real click.
                    _GojuonLine[i].Pushed = false;
                    //クリックされた行なら配列の要素番号を保持
                    if (btnGojuonLine.Name == _GojuonLine[i].Name)
                    {
                        // Here i is the position in _GojuonLine, which follows the row order of
                        // both kana arrays, so inti can index ArryDispGojuon and ArrySearchGojuon
                        // directly.
                        inti = i;
                        //五十音行位置
                        SelectGojuonLine = inti;
                    }
                }

                //位置Index
                intAddNum = 0;
                // Hides and unpushes all ten column buttons, then shows one block of five.
                // intAddNum is 0 at this point, so the first five buttons (indices 0 to 4) are the
                // ones shown.
                for (int i = 0; i <= _GojuonStep.Count - 1; i++)
                {
                    //行選択を解除
                    _GojuonStep[i].Pushed = false;
                    //非表示
                    _GojuonStep[i].Visibility = Visibility.Hidden;
                    // intAddNum picks the block of five: with 0 the indices below 5 are shown, and
                    // any other value would show indices 5 to 9.
                    if (intAddNum == 0)
                    {
                        if (i < 5)
                        {
                            _GojuonStep[i].Visibility = Visibility.Visible;
                        }
                    }
                    else
                    {
                        if (i >= 5)
                        {
                            _GojuonStep[i].Visibility = Visibility.Visible;
                        }
                    }
                }
                //表示する段リストを変更
                for (int i = 0; i <= 4; i++)
                {
                    // Relabels the visible block with the chosen row's kana. For row 7 (ya),
                    // indices 1 and 3 get "", which the step handler treats as a cell with no
                    // search.
                    _GojuonStep[i + intAddNum].Content = ArryDispGojuon[inti, i];
                }

                //マウスムーブではない場合
                if (!blnLineMouseMove)
                {
                    //五十音行位置
                    SelectGojuonLine = inti;
                    //五十音行ボタンを検索行選択にする
                    btnGojuonLine.Pushed = true;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }


        /// <summary>
        /// 五十音行ボタンにマウスムーブ時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnLine_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                //未チェック確認
                bool blnMouseToCheck = true;
                // A hover only acts while no row is pushed; once a row has been clicked, moving
                // over other rows leaves the chosen row and its columns in place.
                for (int i = 0; i <= _GojuonLine.Count - 1; i++)
                {
                    if (_GojuonLine[i].Pushed)
                    {
                        blnMouseToCheck = false;
                        break;
                    }
                }

                //未チェックがあれば動作する
                if (blnMouseToCheck)
                {
                    // The flag is set only around the click call, so btnLine_Click skips marking
                    // the button as pushed, and it is cleared again before the next event arrives.
                    blnLineMouseMove = true;
                    btnLine_Click(sender, e);
                    blnLineMouseMove = false;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// 五十音段クリック時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnStep_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                int inti = 0;

                // As with rows, the clicked column is found by Name in _GojuonStep. Its index
                // becomes the column passed to GetGojuonData together with SelectGojuonLine.
                MiroTia.PushButton btnGojuonStep = (MiroTia.PushButton)sender;

                // Clears the results before checking the content, so clicking or hovering a blank
                // cell also empties the list.
                ClearMeisaiArea(true);

                //データがない段
                if (btnGojuonStep.Content.Equals(""))
                {
                    // Blank cells in the ya and wa rows return here, so their "" entries in
                    // ArrySearchGojuon are never used as a search key.
                    return;
                }

                //指定された段以外の五十音段ボタンを無効化
                for (int i = 0; i <= _GojuonStep.Count - 1; i++)
                {
                    _GojuonStep[i].Pushed = false;
                    //クリックされた行なら配列の要素番号を保持
                    if (btnGojuonStep.Name == _GojuonStep[i].Name)
                    {
                        // SelectGojuonStep is set even on a hover. The fetch below then runs for
                        // hovers as well as clicks, using the row kept in SelectGojuonLine.
                        inti = i;
                        //五十音段位置
                        SelectGojuonStep = i;
                    }
                }

                //マウスムーブではない場合
                if (!blnStepMouseMove)
                {
                    //五十音段位置
                    SelectGojuonStep = inti;
                    //五十音段ボタンを検索段選択にする
                    btnGojuonStep.Pushed = true;
                }

                //読み込み
                GetGojuonData(SelectGojuonLine, SelectGojuonStep);

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }


        /// <summary>
        /// 五十音段ボタンにマウスムーブ時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btnStep_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                //未チェック確認
                bool blnMouseToCheck = true;
                // Same hover rule as for rows: once a column has been clicked, hovering over other
                // columns starts no new search.
                for (int i = 0; i <= _GojuonStep.Count - 1; i++)
                {
                    if (_GojuonStep[i].Pushed)
                    {
                        blnMouseToCheck = false;
                        break;
                    }
                }

                //未チェックがあれば動作する
                if (blnMouseToCheck)
                {
                    // The flag keeps btnStep_Click from pushing the hovered button; the data load
                    // inside that call still runs.
                    blnStepMouseMove = true;
                    btnStep_Click(sender, e);
                    blnStepMouseMove = false;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        //検索名ボタンクリック時
        private void btnbtnName_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The result buttons are created at run time with the Name "btnName" followed by a
                // five-digit number, and this handler is attached to each of them.
                Button btnName = (Button)sender;
                for (int i = 0; i < _SearchName.Count; i++)
                {
                    // The index of the matching button in _SearchName is also the index of its
                    // record in _mGojuon, because both lists get exactly one Add per shown result,
                    // in the same order.
                    if (btnName.Name.Trim().Equals(_SearchName[i].Name.Trim()))
                    {
                        // Stores the picked values in the fields behind SelectCode and SelectName,
                        // for the caller to read after the window closes.
                        strSelectCode = _mGojuon[i].SearchCode;
                        strSelectName = _mGojuon[i].SearchName;
                        blnSelectRtn = true;
                        break;
                    }
                }

                //データが引かれていればフォームを閉じる
                if (blnSelectRtn)
                {
                    // The window closes only when a stored entry matched. A button whose Name is
                    // not in _SearchName leaves the window open and SelectRtn false.
                    this.Close();
                }


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        #region フォームをドラッグして移動するプロシージャ

        /// <summary>
        /// フォームのマウスの移動
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            try
            {
                // Moves the window only while the left button is held and a drag began on the
                // title area.
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    System.Windows.Point pw = e.GetPosition(this);
                    if (moveWindowFlag)
                    {
                        // GetPosition is relative to the window, which moves with the cursor. So
                        // the difference from the stored press point is the movement since the
                        // last event. For example, a press at X 40 and a current reading of X 55
                        // moves Left by 15, after which the cursor sits at X 40 again; pointMouse
                        // therefore never needs updating.
                        this.Left += pw.X - pointMouse.X;
                        this.Top += pw.Y - pointMouse.Y;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// フォームのマウスボタンを押した状態から離れた時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            try
            {
                // Ends the drag, so later mouse moves with the button held elsewhere do not move
                // the window.
                moveWindowFlag = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// タイトルバーのマウスボタンを押した時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void Title_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            try
            {
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                {
                    System.Windows.Point pw = e.GetPosition(this);
                    // Records where inside the window the press happened; Window_MouseMove
                    // measures each move against this fixed offset.
                    pointMouse = pw;
                    moveWindowFlag = true;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        #endregion

        /// <summary>
        /// 五十音行クリアと再格納
        /// </summary>
        /// <remarks></remarks>
        private void SetListbtnGojuonLine()
        {
            try
            {
                // Built only once. The order of the Add calls sets the row index 0 to 9 used in
                // both kana arrays, so it must stay in row order from a to wa.
                if (_GojuonLine == null)
                {
                    _GojuonLine = new List<MiroTia.PushButton>();
                    _GojuonLine.Add(btnLineAa);
                    _GojuonLine.Add(btnLineKa);
                    _GojuonLine.Add(btnLineSa);
                    _GojuonLine.Add(btnLineTa);
                    _GojuonLine.Add(btnLineNa);
                    _GojuonLine.Add(btnLineHa);
                    _GojuonLine.Add(btnLineMa);
                    _GojuonLine.Add(btnLineYa);
                    _GojuonLine.Add(btnLineRa);
                    _GojuonLine.Add(btnLineWa);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 五十音段クリアと再格納
        /// </summary>
        /// <remarks></remarks>
        private void SetListbtnGojuonStep()
        {
            try
            {
                // Indices 0 to 4 are the first block of five columns, in the order a, i, u, e, o,
                // matching the column index of the kana arrays; indices 5 to 9 are the second
                // block.
                if (_GojuonStep == null)
                {
                    _GojuonStep = new List<MiroTia.PushButton>();
                    _GojuonStep.Add(btnStepA1);
                    _GojuonStep.Add(btnStepI1);
                    _GojuonStep.Add(btnStepU1);
                    _GojuonStep.Add(btnStepE1);
                    _GojuonStep.Add(btnStepO1);
                    _GojuonStep.Add(btnStepA2);
                    _GojuonStep.Add(btnStepI2);
                    _GojuonStep.Add(btnStepU2);
                    _GojuonStep.Add(btnStepE2);
                    _GojuonStep.Add(btnStepO2);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 検索名クリアと再格納
        /// </summary>
        /// <remarks></remarks>
        private void SetListbtnName()
        {
            try
            {
                // Only creates the list; the entries are added by the fetch methods as they build
                // result buttons.
                if (_SearchName == null)
                {
                    _SearchName = new List<MiroTia.PushButton>();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// 明細クリア
        /// </summary>
        /// <param name="clrFlag"></param>
        private void ClearMeisaiArea(Boolean clrFlag = false)
        {
            try
            {
                // The result grid is hidden on every call. The fetch methods show it again only
                // after they have added buttons from a returned list.
                GrdMeisai.Visibility = Visibility.Hidden;

                // True wipes all results for a new search. False only hides the grid while a
                // further page is appended, which keeps existing buttons, their numbering and
                // _mGojuon in line.
                if (clrFlag)
                {
                    //追加した名前リストをクリア
                    _SearchName.Clear();
                    //追加したボタンをクリア
                    this.Item.Children.Clear();

                    //スクロールバーを一番上に
                    this.ScrlView.ScrollToVerticalOffset(0);
                    // With the list emptied there is nothing left to page through, so paging is
                    // stopped until a first-page fetch finds a sixteenth entry and sets the flag
                    // back to false.
                    blnSearchEnd = true;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        /// <param name="intGojuonLine"></param>
        /// <param name="intGojuonStep"></param>
        private void GetGojuonData(int intGojuonLine, int intGojuonStep)
        {
            try
            {
                // Assumed to be the last page until the mode-specific first load finds more than
                // PAGE_COUNT entries and sets it to false.
                blnSearchEnd = true;
                //検索対象別に読込
                switch (intSearchMode)
                {
                    // Each call replaces the result list and _mGojuon with the first page for the
                    // row and column, using the key at ArrySearchGojuon[line, step].
                    case SearchTBL.UM_UMA: GetGojuonDataUma(intGojuonLine, intGojuonStep); break;
                    case SearchTBL.KS_KISYU: GetGojuonDataKisyu(intGojuonLine, intGojuonStep); break;
                    case SearchTBL.CH_CHOKYOSI: GetGojuonDataChokyosi(intGojuonLine, intGojuonStep); break;
                }
                // Reads the status left by the fetch. A read with no error, or one that found no
                // data, may go on to load a page; any other status is only logged.
                switch (Common.AppJRAVAN.BriraRenErrStatus)
                {
                    case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                    case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                        //最終データを取得していない場合
                        if (!blnSearchEnd)
                        {

                            // When the first page reported more data, one further page is loaded
                            // right away, most likely so the list is tall enough to scroll. The
                            // flag is set to true first, so the Next method leaves it true unless
                            // it also finds a sixteenth entry.
                            blnSearchEnd = true;
                            //検索対象別に次データ読込
                            switch (intSearchMode)
                            {
                                case SearchTBL.UM_UMA: GetGojuonDataUmaNext(); break;
                                case SearchTBL.KS_KISYU: GetGojuonDataKisyuNext(); break;
                                case SearchTBL.CH_CHOKYOSI: GetGojuonDataChokyosiNext(); break;
                            }
                        }
                        //次データ読込でエラーとなった場合
                        if (Common.AppJRAVAN.BriraRenErrStatus != BriraRen.BriraRen.ERR_STATUS.NO_ERR &&
                            Common.AppJRAVAN.BriraRenErrStatus != BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND &&
                            !Common.AppJRAVAN.BriraRenErrString.Trim().Equals(""))
                        {
                            // Logs only when the status after the optional second read is a real
                            // error and comes with a message.
                            Common.LM.ErrLog(Common.AppJRAVAN.BriraRenErrString);
                        }
                        break;
                    default:
                        // On an error from the first read, nothing more is fetched, and a blank
                        // error string is not logged.
                        if (!Common.AppJRAVAN.BriraRenErrString.Trim().Equals(""))
                        {
                            Common.LM.ErrLog(Common.AppJRAVAN.BriraRenErrString);
                        }
                        break;
                }


            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        /// <param name="intGojuonLine"></param>
        /// <param name="intGojuonStep"></param>
        private void GetGojuonDataUma(int intGojuonLine, int intGojuonStep)
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_UM_UMA> _JVData = null;
            try
            {

                // Records from the previous search are dropped before the fetch. If the fetch
                // returns false, both this list and _mGojuon stay null.
                _UMAdata = null;
                _mGojuon = null;
                ClearMeisaiArea(true);

                //五十音検索
                if (intGojuonLine >= 0)
                {
                    // A negative row means no row has been chosen yet, so nothing is fetched and
                    // the cleared list stays hidden.
                    strStepVal = ArrySearchGojuon[intGojuonLine, intGojuonStep];
                    // The first page starts at the key for the chosen cell. The btnIntai state is
                    // passed through unchanged, and the page size is PAGE_COUNT.
                    if (Common.AppJRAVAN.GfnGetJvGojuonUmaData(btnIntai.Pushed,
                       BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, PAGE_COUNT))
                    {
                        _UMAdata = new List<JV_UM_UMA>();
                        _mGojuon = new List<mGojuon>();
                        if (_JVData != null)
                        {
                            // Entries at indices 0 to 14 each become a button and an _mGojuon
                            // record. If a sixteenth entry comes back, it is added to _UMAdata but
                            // not shown, and it only sets blnSearchEnd to false.
                            for (int i = 0; i <= _JVData.Count - 1; ++i)
                            {
                                _UMAdata.Add(_JVData[i]);
                                //ページカウント以上である場合
                                if (PAGE_COUNT == i)
                                {
                                    // More data exists, so the scroll handler may ask for the next
                                    // page. With 15 or fewer entries the flag stays true and
                                    // paging ends.
                                    blnSearchEnd = false;
                                    break;
                                }
                                //検索名付加
                                mdata.SearchCode = _UMAdata[i].KettoNum.Trim();
                                mdata.SearchName = _UMAdata[i].Bamei.Trim();
                                mdata.SearchKana = _UMAdata[i].BameiKana.Trim();
                                _mGojuon.Add(mdata);

                                //五十音行ボタン作成
                                MiroTia.PushButton newBtn = new MiroTia.PushButton();
                                //Buttonを配置
                                newBtn.Style = (Style)this.Resources["GS_ItemBtn"];

                                // Numbers start at 1 and are padded to five digits, so index 0
                                // becomes "btnName00001". Next pages continue from the count
                                // already shown, which keeps each Name unique.
                                newBtn.Name = "btnName" + (i + 1).ToString("00000");
                                newBtn.Content = _JVData[i].Bamei.Trim();
                                newBtn.Click += btnbtnName_Click;
                                this.Item.Children.Add(newBtn);

                                //五十音行リストに追加
                                _SearchName.Add(newBtn);
                                newBtn = null;
                            }
                            // The grid is shown whenever the fetch succeeded with a list, even if
                            // that list was empty.
                            GrdMeisai.Visibility = Visibility.Visible;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        private void GetGojuonDataUmaNext()
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_UM_UMA> _JVData = null;
            try
            {

                // Hides the grid but keeps the buttons already shown, along with _mGojuon and the
                // scroll position, so the new page is appended after them.
                ClearMeisaiArea(false);

                //前段データ
                strStepVal = _mGojuon[(_SearchName.Count - 1)].SearchKana.Trim();

                //指定かなのポジション設定
                _JVData = null;
                // A READ_FIRST call on the kana of the last shown entry, with page size 0. Its
                // return value and list are discarded; it is made before the READ_NEXT call below
                // with the same kana and the same btnIntai state.
                Common.AppJRAVAN.GfnGetJvGojuonUmaData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, 0);

                _JVData = null;
                //指定かな前のデータを表示
                if (Common.AppJRAVAN.GfnGetJvGojuonUmaData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_NEXT, strStepVal, ref _JVData, PAGE_COUNT))
                {
                    //競走馬初期化
                    _UMAdata = null;
                    // _UMAdata holds only the records of the newest page, while _mGojuon keeps
                    // growing so that its indices still line up with all buttons in _SearchName.
                    _UMAdata = new List<JV_UM_UMA>();
                    if (_JVData != null)
                    {
                        // The number of buttons already shown, kept so that new Names continue
                        // from it. For example, with 15 shown, i = 0 becomes "btnName00016".
                        int clntGojuonNameListCount = this._SearchName.Count;
                        for (int i = 0; i <= _JVData.Count - 1; ++i)
                        {
                            _UMAdata.Add(_JVData[i]);
                            //ページカウント以上である場合
                            if (PAGE_COUNT == i)
                            {
                                // As on the first page, a sixteenth entry is not shown and only
                                // re-enables the scroll trigger. If this flag is never set here,
                                // the caller's true stays and paging ends.
                                blnSearchEnd = false;
                                break;
                            }
                            //検索名付加
                            mdata.SearchCode = _UMAdata[i].KettoNum.Trim();
                            mdata.SearchName = _UMAdata[i].Bamei.Trim();
                            mdata.SearchKana = _UMAdata[i].BameiKana.Trim();
                            _mGojuon.Add(mdata);

                            //五十音名ボタン作成
                            MiroTia.PushButton newBtn = new MiroTia.PushButton();
                            //Buttonを配置
                            newBtn.Style = (Style)this.Resources["GS_ItemBtn"];
                            // Unlike the first page, the Name adds the earlier count, so the Name
                            // order keeps matching the positions in _SearchName and _mGojuon.
                            newBtn.Name = "btnName" + ((clntGojuonNameListCount + i) + 1).ToString("00000");
                            newBtn.Content = _JVData[i].Bamei.Trim();
                            newBtn.Click += btnbtnName_Click;
                            this.Item.Children.Add(newBtn);

                            //五十音名リストに追加
                            _SearchName.Add(newBtn);
                            newBtn = null;
                        }
                        GrdMeisai.Visibility = Visibility.Visible;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        /// <param name="intGojuonLine"></param>
        /// <param name="intGojuonStep"></param>
        private void GetGojuonDataKisyu(int intGojuonLine, int intGojuonStep)
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_KS_KISYU> _JVData = null;
            try
            {

                // Same flow as the horse search, using jockey records and the jockey fetch; a
                // false return leaves _KISYUdata and _mGojuon null.
                _KISYUdata = null;
                _mGojuon = null;
                ClearMeisaiArea(true);

                //五十音検索
                if (intGojuonLine >= 0)
                {
                    // Same cell key as in the horse search; only the fetch method and the record
                    // type differ.
                    strStepVal = ArrySearchGojuon[intGojuonLine, intGojuonStep];
                    if (Common.AppJRAVAN.GfnGetJvGojuonKisyuData(btnIntai.Pushed,
                       BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, PAGE_COUNT))
                    {
                        _KISYUdata = new List<JV_KS_KISYU>();
                        _mGojuon = new List<mGojuon>();
                        if (_JVData != null)
                        {
                            for (int i = 0; i <= _JVData.Count - 1; ++i)
                            {
                                _KISYUdata.Add(_JVData[i]);
                                //ページカウント以上である場合
                                if (PAGE_COUNT == i)
                                {
                                    blnSearchEnd = false;
                                    break;
                                }
                                //検索名付加
                                mdata.SearchCode = _KISYUdata[i].KisyuCode.Trim();
                                mdata.SearchName = _KISYUdata[i].KisyuName.Trim();
                                mdata.SearchKana = _KISYUdata[i].KisyuNameKana.Trim();
                                _mGojuon.Add(mdata);

                                //五十音行ボタン作成
                                MiroTia.PushButton newBtn = new MiroTia.PushButton();
                                //Buttonを配置
                                newBtn.Style = (Style)this.Resources["GS_ItemBtn"];

                                newBtn.Name = "btnName" + (i + 1).ToString("00000");
                                newBtn.Content = _JVData[i].KisyuName.Trim();
                                newBtn.Click += btnbtnName_Click;
                                this.Item.Children.Add(newBtn);

                                //五十音行リストに追加
                                _SearchName.Add(newBtn);
                                newBtn = null;
                            }
                            GrdMeisai.Visibility = Visibility.Visible;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        private void GetGojuonDataKisyuNext()
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_KS_KISYU> _JVData = null;
            try
            {

                // Appends the next page of jockeys after the shown ones, as in
                // GetGojuonDataUmaNext: the grid is hidden while the existing buttons stay.
                ClearMeisaiArea(false);

                //前段データ
                strStepVal = _mGojuon[(_SearchName.Count - 1)].SearchKana.Trim();

                //指定かなのポジション設定
                _JVData = null;
                // A READ_FIRST call on the last shown jockey's kana with page size 0, made before
                // the READ_NEXT call with the same arguments; its result is not kept.
                Common.AppJRAVAN.GfnGetJvGojuonKisyuData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, 0);

                _JVData = null;
                //指定かな前のデータを表示
                if (Common.AppJRAVAN.GfnGetJvGojuonKisyuData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_NEXT, strStepVal, ref _JVData, PAGE_COUNT))
                {
                    //騎手初期化
                    _KISYUdata = null;
                    _KISYUdata = new List<JV_KS_KISYU>();
                    if (_JVData != null)
                    {
                        int clntGojuonNameListCount = this._SearchName.Count;
                        for (int i = 0; i <= _JVData.Count - 1; ++i)
                        {
                            _KISYUdata.Add(_JVData[i]);
                            //ページカウント以上である場合
                            if (PAGE_COUNT == i)
                            {
                                blnSearchEnd = false;
                                break;
                            }
                            //検索名付加
                            mdata.SearchCode = _KISYUdata[i].KisyuCode.Trim();
                            mdata.SearchName = _KISYUdata[i].KisyuName.Trim();
                            mdata.SearchKana = _KISYUdata[i].KisyuNameKana.Trim();
                            _mGojuon.Add(mdata);

                            //五十音名ボタン作成
                            MiroTia.PushButton newBtn = new MiroTia.PushButton();
                            //Buttonを配置
                            newBtn.Style = (Style)this.Resources["GS_ItemBtn"];
                            // Names continue after the count already shown, keeping them unique
                            // and in step with _mGojuon.
                            newBtn.Name = "btnName" + ((clntGojuonNameListCount + i) + 1).ToString("00000");
                            newBtn.Content = _JVData[i].KisyuName.Trim();
                            newBtn.Click += btnbtnName_Click;
                            this.Item.Children.Add(newBtn);

                            //五十音名リストに追加
                            _SearchName.Add(newBtn);
                            newBtn = null;
                        }
                        GrdMeisai.Visibility = Visibility.Visible;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        /// <param name="intGojuonLine"></param>
        /// <param name="intGojuonStep"></param>
        private void GetGojuonDataChokyosi(int intGojuonLine, int intGojuonStep)
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_CH_CHOKYOSI> _JVData = null;
            try
            {

                // Same flow as the horse and jockey searches, using trainer records and
                // GfnGetJvGojuonCyoukyoushiData.
                _CHOKYOSIdata = null;
                _mGojuon = null;
                ClearMeisaiArea(true);

                //五十音検索
                if (intGojuonLine >= 0)
                {
                    // The trainer search uses the same kana key grid as the other two modes.
                    strStepVal = ArrySearchGojuon[intGojuonLine, intGojuonStep];
                    if (Common.AppJRAVAN.GfnGetJvGojuonCyoukyoushiData(btnIntai.Pushed,
                       BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, PAGE_COUNT))
                    {
                        _CHOKYOSIdata = new List<JV_CH_CHOKYOSI>();
                        _mGojuon = new List<mGojuon>();
                        if (_JVData != null)
                        {
                            for (int i = 0; i <= _JVData.Count - 1; ++i)
                            {
                                _CHOKYOSIdata.Add(_JVData[i]);
                                //ページカウント以上である場合
                                if (PAGE_COUNT == i)
                                {
                                    blnSearchEnd = false;
                                    break;
                                }
                                //検索名付加
                                mdata.SearchCode = _CHOKYOSIdata[i].ChokyosiCode.Trim();
                                mdata.SearchName = _CHOKYOSIdata[i].ChokyosiName.Trim();
                                mdata.SearchKana = _CHOKYOSIdata[i].ChokyosiNameKana.Trim();
                                _mGojuon.Add(mdata);

                                //五十音行ボタン作成
                                MiroTia.PushButton newBtn = new MiroTia.PushButton();
                                //Buttonを配置
                                newBtn.Style = (Style)this.Resources["GS_ItemBtn"];

                                newBtn.Name = "btnName" + (i + 1).ToString("00000");
                                newBtn.Content = _JVData[i].ChokyosiName.Trim();
                                newBtn.Click += btnbtnName_Click;
                                this.Item.Children.Add(newBtn);

                                //五十音行リストに追加
                                _SearchName.Add(newBtn);
                                newBtn = null;
                            }
                            GrdMeisai.Visibility = Visibility.Visible;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        /// <summary>
        /// 五十音読込
        /// </summary>
        private void GetGojuonDataChokyosiNext()
        {
            string strStepVal;
            mGojuon mdata = new mGojuon();
            List<JV_CH_CHOKYOSI> _JVData = null;
            try
            {

                // Appends the next page of trainers, keeping earlier buttons and _mGojuon entries
                // so that indices stay parallel.
                ClearMeisaiArea(false);

                //前段データ
                strStepVal = _mGojuon[(_SearchName.Count - 1)].SearchKana.Trim();

                //指定かなのポジション設定
                _JVData = null;
                // A READ_FIRST call with the last shown trainer's kana and page size 0, ahead of
                // the READ_NEXT call below; its list and return value are dropped.
                Common.AppJRAVAN.GfnGetJvGojuonCyoukyoushiData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_FIRST, strStepVal, ref _JVData, 0);

                _JVData = null;
                //指定かな前のデータを表示
                if (Common.AppJRAVAN.GfnGetJvGojuonCyoukyoushiData(btnIntai.Pushed,
                   BriraRen.BriraRen.READMODE.READ_NEXT, strStepVal, ref _JVData, PAGE_COUNT))
                {
                    //調教師初期化
                    _CHOKYOSIdata = null;
                    _CHOKYOSIdata = new List<JV_CH_CHOKYOSI>();
                    if (_JVData != null)
                    {
                        int clntGojuonNameListCount = this._SearchName.Count;
                        for (int i = 0; i <= _JVData.Count - 1; ++i)
                        {
                            _CHOKYOSIdata.Add(_JVData[i]);
                            //ページカウント以上である場合
                            if (PAGE_COUNT == i)
                            {
                                blnSearchEnd = false;
                                break;
                            }
                            //検索名付加
                            mdata.SearchCode = _CHOKYOSIdata[i].ChokyosiCode.Trim();
                            mdata.SearchName = _CHOKYOSIdata[i].ChokyosiName.Trim();
                            mdata.SearchKana = _CHOKYOSIdata[i].ChokyosiNameKana.Trim();
                            _mGojuon.Add(mdata);

                            //五十音名ボタン作成
                            MiroTia.PushButton newBtn = new MiroTia.PushButton();
                            //Buttonを配置
                            newBtn.Style = (Style)this.Resources["GS_ItemBtn"];
                            // The offset by the earlier count keeps Names unique across pages. For
                            // example, 30 shown and i = 2 gives "btnName00033".
                            newBtn.Name = "btnName" + ((clntGojuonNameListCount + i) + 1).ToString("00000");
                            newBtn.Content = _JVData[i].ChokyosiName.Trim();
                            newBtn.Click += btnbtnName_Click;
                            this.Item.Children.Add(newBtn);

                            //五十音名リストに追加
                            _SearchName.Add(newBtn);
                            newBtn = null;
                        }
                        GrdMeisai.Visibility = Visibility.Visible;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _JVData = null;
            }
        }

        //検索名処理用検索情報
        Boolean blnSearchEnd = true;

        /// <summary>
        /// 履歴一番下判定
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ScrlView_ScrollChanged(object sender, ScrollChangedEventArgs e)
        {
            try
            {
                // With no results there is nothing to page, and the scroll resets caused by
                // ClearMeisaiArea also land here.
                if (_SearchName.Count == 0)
                {
                    return;
                }
                else
                {
                    //高さ(下端位置)が全体高さ4分の3位置に達していない場合は無視する。
                    if ((e.VerticalOffset + e.ViewportHeight) < ((e.ExtentHeight / 4) * 3))
                    {
                        // Waits until the bottom of the viewport reaches three quarters of the
                        // content height. For example, with an extent of 800 and a viewport of
                        // 300, an offset of 290 gives 590, below 600, so nothing loads; an offset
                        // of 300 gives 600, which loads the next page.
                        return;
                    }
                    else
                    {
                        //最終データを取得した場合
                        //処理中の場合
                        if (blnSearchEnd)
                        {
                            // True means either that the last page has been reached or that a load
                            // is already running. Adding buttons raises further scroll events, so
                            // this check stops a second fetch from starting.
                            return;
                        }

                    }

                    // Set before the fetch so that scroll events raised while buttons are added
                    // return early. The Next method sets it back to false only if it finds yet
                    // another page.
                    blnSearchEnd = true;
                    switch (intSearchMode)
                    {
                        case SearchTBL.UM_UMA: GetGojuonDataUmaNext(); break;
                        case SearchTBL.KS_KISYU: GetGojuonDataKisyuNext(); break;
                        case SearchTBL.CH_CHOKYOSI: GetGojuonDataChokyosiNext(); break;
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
