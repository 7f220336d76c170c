/*
 * Shows the choices of one category as a column of push buttons and hands back the clicked entry's
 * code and name through SelectCode and SelectName. The category picks the source of the choices:
 * an enum from Common for the analysis kinds, a filtered racecourse code table, or the sorted
 * favorites list. SetItemButton turns that source into the _Item array and labels the button at
 * the same index with each entry. Construction creates and hides the buttons and, when a category
 * is given, fills them; Window_Loaded fills them again and places the window at TopPoint/LeftPoint
 * or at the mouse cursor. Clicking an item, the close button or the clear button stores the result
 * and closes the window, and a press on the title label lets the user drag the window.
 */
using System;
using System.Data;
using BriraRen;
using MiroTia;
using System.Windows;
using System.Collections.Generic;
using Label        = System.Windows.Controls.Label;
using Button       = System.Windows.Controls.Button;
using Microsoft.Win32;
using System.Windows.Input;
using System.Windows.Controls;
using System.Linq;

namespace AnalyzeUma
{
    /// <summary>
    /// ItemSelectWindos.xaml の相互作用ロジック
    /// </summary>
    public partial class ItemSelectWindos : Window
    {
        //定数・enum定義
        public enum Category
        {
            /// <summary>
            /// Selects which list SetItemButton builds; each value has its own case there, with its
            /// own source and title text, and AnalyzeContent (0) is the starting value of
            /// _SelectCategory.
            /// </summary>
            AnalyzeContent = 0,         //分析内容
            AnalyzeContentAll,          //分析内容（全体）
            AnalyzeContentRace,         //分析内容（レース）
            AnalyzeContentSelectOne,    //分析内容（特定）
            AnalyzeContentMap,          //分析内容（マップ）
            AnalyzeRange,               //分析範囲
            AnalyzeTarget,              //分析対象
            AnalyzeItem,                //分析項目
            AnalyzeResult,              //分析結果
            KeibajoCd,                  //競馬場
            FavoriteOther,              //お気に入り（その他）
        }

        /// <summary>
        /// Set true by a left press on the title label and false on mouse release; MouseMove drags
        /// the window only while it is true.
        /// </summary>
        private bool moveWindowFlag = false;
        /// <summary>
        /// Read only by SetItemButton, so a new category shows the next time that method runs.
        /// </summary>
        private Category _SelectCategory = Category.AnalyzeContent;

        /// <summary>
        /// Codes to leave out of the list, compared as strings against each item's code, for
        /// example "3" for an enum value 3 or a racecourse CODE; null means nothing is excluded.
        /// </summary>
        private string[] _ExcludeCdList = null;
        /// <summary>
        /// One button per list slot, created in SetListButtonItem and extended by
        /// AddListButtonItem; button i shows _Item[i], so the click handlers map a pushed button
        /// back to its item by index.
        /// </summary>
        private List<PushButton> _btnItem = null;

        /// <summary>
        /// Entries of the current list in display order, rebuilt by SetItemButton and indexed in
        /// step with _btnItem.
        /// </summary>
        private mItem[] _Item = null;
        /// <summary>
        /// Copy of the chosen entry; mItem is a struct, so assigning _Item[i] here copies its code
        /// and name.
        /// </summary>
        private mItem _SelectItemData = new mItem();

        /// <summary>
        /// Zero in both _Top and _Left means no position was given, and Window_Loaded then opens
        /// the window at the mouse cursor instead.
        /// </summary>
        private double _Top = 0;
        private double _Left = 0;

        //プロパティ定義
        public Category SelectCategory
        {
            get
            {
                return _SelectCategory;
            }

            // The setter only stores the value and rebuilds no buttons, so the change shows when
            // SetItemButton next runs, for example from Window_Loaded.
            set
            {
                if (_SelectCategory == value) { return; }

                _SelectCategory = value;
            }
        }

        public string[] ExcludeCdList
        {
            get
            {
                return _ExcludeCdList;
            }

            // Like SelectCategory, the list is only stored here; SetItemButton reads it to size
            // and filter the entries.
            set
            {
                if (_ExcludeCdList == value) { return; }

                _ExcludeCdList = value;
            }
        }

        /// <summary>
        /// Results of the window: the code and name of the pushed entry after an item or close
        /// click, or empty strings after a clear. The constructor's selectCode seeds SelectCode so
        /// that the matching button starts pushed.
        /// </summary>
        public string SelectCode { get => _SelectCode; set { if (_SelectCode == value) { return; } _SelectCode = value; } }
        public string SelectName { get => _SelectName; set { if (_SelectName == value) { return; } _SelectName = value; } }

        /// <summary>
        /// When not empty, SetItemButton shows this text instead of the category title, both in the
        /// label and in the window title.
        /// </summary>
        public string OriginalTitle { set { if (_OriginalTitle == value) { return; } _OriginalTitle = value; } }

        /// <summary>
        /// Write-only screen position used by Window_Loaded; leaving both TopPoint and LeftPoint at
        /// 0 places the window at the cursor.
        /// </summary>
        public double TopPoint { set { if (_Top == value) { return; } _Top = value; } }
        public double LeftPoint { set { if (_Left == value) { return; } _Left = value; } }

        /// <summary>
        /// Press point inside the window, recorded by Title_MouseDown; (-1,-1) is only a starting
        /// value and is replaced before any drag.
        /// </summary>
        Point pointMouse = new Point(-1, -1);

        private string _SelectCode = "";
        private string _SelectName = "";
        private string _OriginalTitle = "";
        /// <summary>
        /// Code and display name of one list entry; Initialize sets both to empty strings instead
        /// of the default null.
        /// </summary>
        private struct mItem
        {
            public string Code;
            public string Name;
            public void Initialize()
            {
                Code = "";
                Name = "";
            }
        }

        /// <summary>
        /// ItemSelectWindowコンストラクタ
        /// </summary>
        /// <exception cref="">なし</exception>
        public ItemSelectWindos()
        {
            try
            {
                // Buttons must be created before btnItemClear, which walks _btnItem and would fail
                // on a null list. This constructor fills no buttons itself; the list is built
                // later, when Window_Loaded calls SetItemButton with the default category.
                this.InitializeComponent();
                
                //ウィンドウ表示座標の設定
                this.SetWindowShowPoint();

                //ボタンを作成
                this.SetListButtonItem();

                //リストボタンの初期化処理
                this.btnItemClear();
                _SelectItemData.Initialize();
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// ItemSelectWindowコンストラクタ
        /// </summary>
        /// <param name="category">分析内容 or分析範囲 or 分析対象 or 分析項目 or 分析結果 or 競馬場 or お気に入り</param>
        /// <exception cref="分析の種類が不正な場合">なし</exception>
        public ItemSelectWindos(Category category, string selectCode = "",string[] excludeCdList = null)
        {
            try
            {
                this.InitializeComponent();

                // The arguments are stored before SetItemButton runs at the end of the
                // constructor, because that method reads the category, the preselected code and
                // the exclude list.
                _SelectCategory = category;
                _SelectCode = selectCode;
                _ExcludeCdList = excludeCdList;

                //ウィンドウ表示座標の設定
                this.SetWindowShowPoint();

                //ボタンを作成
                this.SetListButtonItem();

                //リストボタンの初期化処理
                this.btnItemClear();
                // Starting from empty strings, the chosen entry stays blank unless a click copies
                // a list entry into it.
                _SelectItemData.Initialize();

                //リストボタンの表示設定
                this.SetItemButton();
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// btOKボタンクリック処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Both results are cleared first, so closing with no button pushed reports an
                // empty code and name, the same as the clear button.
                _SelectCode = "";
                _SelectName = "";

                // Takes the first pushed button, whose index is also its entry's index in _Item. A
                // button left pushed by the preselected code counts too, so closing without a
                // click returns that original selection.
                for (int i=0;i<=_btnItem.Count-1;i++)
                {
                    if(_btnItem[i].Pushed)
                    {
                        _SelectItemData = _Item[i];
                        _SelectCode = _Item[i].Code;
                        _SelectName = _Item[i].Name;
                        break;
                    }
                }
                
                this.Close();
            }
            catch(Exception excep)
            {
                Common.LM.ExceptionMessage(excep);
            }

        }

        /// <summary>
        /// btnClearボタンクリック処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void btnClear_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The caller sees empty strings in SelectCode and SelectName after this button,
                // which is how a cleared selection is reported.
                _SelectCode = "";
                _SelectName = "";

                this.Close();
            }
            catch (Exception excep)
            {
                Common.LM.ExceptionMessage(excep);
            }
        }

        /// <summary>
        /// 項目リストボタン押下処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void btnItem_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                PushButton btn = (PushButton)sender;
                // Unused buttons carry empty content, so a click on one changes nothing and keeps
                // the window open.
                if(btn.Content.Equals("")) { return; }

                // Every button is unpushed before the clicked one is pushed, so exactly one is
                // pushed and the lookup below finds the clicked button.
                for (int i = 0; i <= _btnItem.Count - 1; i++)
                {
                    _btnItem[i].Pushed = false;
                }

                btn.Pushed = true;

                // The clicked button is now the only pushed one, and its index gives the matching
                // _Item entry.
                for (int i = 0; i <= _btnItem.Count - 1; i++)
                {
                    if (_btnItem[i].Pushed)
                    {
                        _SelectItemData = _Item[i];
                        _SelectCode = _Item[i].Code;
                        _SelectName = _Item[i].Name;
                        break;
                    }
                }

                // A single click both selects and closes; no separate confirm step is needed.
                this.Close();
            }
            catch (Exception excep)
            {
                Common.LM.ExceptionMessage(excep);
            }
        }

        /// <summary>
        /// マウスのドラッグ時に発生するメッセージ解析処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void Window_MouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // The window moves only while the left button is held and the press began on the
                // title label, which is what moveWindowFlag records.
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    Point mPoint = e.GetPosition(this);
                    if (moveWindowFlag)
                    {
                        // pointMouse is in window coordinates. Moving the window by the cursor's
                        // offset from it brings the cursor back to the same spot inside the
                        // window, so pointMouse stays valid for the next move. For example,
                        // pressed at (10,5) and now at (14,8): the window shifts 4 right and 3
                        // down.
                        this.Left += (mPoint.X - pointMouse.X);
                        this.Top += (mPoint.Y - pointMouse.Y);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// ウィンドウ領域でマウスを離したメッセージの解析処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // A release anywhere in the window ends the drag, so later moves no longer shift
                // it.
                moveWindowFlag = false;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// 解析結果のタイトルラベルでマウスを押していた時に発生するメッセージの解析処理
        /// </summary>
        /// <param name="sender">使われません</param>
        /// <param name="e">使われません</param>
        private void Title_MouseDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // Records where inside the window the press happened; MouseMove measures each
                    // later cursor position against this point.
                    Point mPoint = e.GetPosition(this);
                    pointMouse = mPoint;
                    moveWindowFlag = true;
                }


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }

        /// <summary>
        /// SubForm_Load時の処理を行います。
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Work is done only while the window is visible. The list is rebuilt here so that
            // values set through the properties after construction, such as ExcludeCdList or
            // OriginalTitle, take effect.
            if (this.Visibility == Visibility.Visible)
            {
                SetItemButton();

                // Both values zero means no TopPoint/LeftPoint was given.
                if((_Top==0)&&(_Left==0))
                {
                    //マウスの位置を取得
                    System.Drawing.Point p = System.Windows.Forms.Cursor.Position;

                    //ウィンドウハンドル取得
                    Point point = new Point(p.X, p.Y);
                    // Cursor.Position is in device pixels, and TransformFromDevice converts it to
                    // WPF units so that Left and Top match on scaled displays. For example, at
                    // 150% scaling a cursor at (300,150) becomes (200,100). This needs the
                    // window's presentation source, which exists once the window is loaded.
                    PresentationSource source = PresentationSource.FromVisual(this);
                    System.Windows.Media.CompositionTarget target = source.CompositionTarget;
                    point = target.TransformFromDevice.Transform(point);

                    this.Left = point.X;
                    this.Top = point.Y;
                }
                else
                {
                    this.Left = _Left;
                    this.Top = _Top;
                }

                // The window is clamped to the left and top screen edges so it does not open
                // partly off them; the right and bottom edges are not checked.
                if (this.Left < 0)
                {
                    this.Left = 0;
                }

                if(this.Top<0)
                {
                    this.Top = 0;
                }
            }
        }

        /// <summary>
        /// SubForm_Load時の処理を行います。
        /// </summary>
        public void SetWindowShowPoint()
        {
            try
            {
                // Fixed starting position and size. Window_Loaded later moves the window and
                // SetItemButton replaces the height, so mainly the width of 250 lasts.
                this.Left = 200;
                this.Top = 87;
                this.Width = 250;
                this.Height = 500;
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// PushBottonリストを作成
        /// </summary>
        /// <exception cref="">なし</exception>
        private void SetListButtonItem()
        {
            try
            {
                // Runs only once; a second call keeps the existing buttons instead of adding
                // twenty more.
                if (_btnItem == null)
                {
                    _btnItem = new List<PushButton>();

                    // Twenty buttons, named btnItem01 to btnItem20, share the SW_ItemBtn style
                    // from the window resources and one click handler; the height formulas in
                    // SetItemButton are built on this count of 20.
                    for (int i = 1; i <= 20; i++)
                    {
                        PushButton btn = new PushButton();
                        btn.Style = (Style)Resources["SW_ItemBtn"];
                        btn.Name = "btnItem" + i.ToString("00");
                        btn.Click += new RoutedEventHandler(btnItem_Click);

                        // Item is the panel from the markup that hosts the buttons. The list and
                        // the panel are filled together, so index i in _btnItem is the i-th button
                        // in the panel.
                        Item.Children.Add(btn);
                        _btnItem.Add(btn);
                    }
                }
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }
        /// <summary>
        /// PushBottonリストを作成
        /// </summary>
        /// <exception cref="">なし</exception>
        private void AddListButtonItem()
        {
            try
            {
                // Appends one more button numbered after the current count, for example btnItem21
                // when 20 exist; it does nothing before SetListButtonItem has made the list.
                if (_btnItem != null)
                {
                    PushButton btn = new PushButton();
                    btn.Style = (Style)Resources["SW_ItemBtn"];
                    btn.Name = "btnItem" + (_btnItem.Count + 1).ToString("00");
                    btn.Click += new RoutedEventHandler(btnItem_Click);

                    Item.Children.Add(btn);
                    _btnItem.Add(btn);
                }
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// 解析内容の一覧をクリアする
        /// </summary>
        private void btnItemClear()
        {
            try
            {
                // Empty content both hides the button and marks it as unused for btnItem_Click;
                // SetItemButton makes visible only the buttons it fills.
                foreach (Button aButton in _btnItem)
                {
                    aButton.Content = "";
                    aButton.Visibility = Visibility.Collapsed;
                }
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// 解析内容リストの作成
        /// </summary>
        private void SetItemButton()
        {
            // ItemCount is the next free index in _Item and advances only for entries that are
            // kept.
            int ItemCount = 0;
            int EnumCount = 0;
            int ExcludeCount = 0;

            try
            {
                // ExcludeCount stays 0 for a null list, which also skips every Contains check
                // below.
                if(_ExcludeCdList != null)
                {
                    ExcludeCount = _ExcludeCdList.Length;
                }

                switch (this._SelectCategory)
                {
                    case Category.AnalyzeContent:           //分析内容

                        TitleLabel.Content = "分析内容";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeContent)).Length;

                        // The array is sized as the enum's member count minus the number of
                        // excluded codes, so each excluded code is expected to be one of this
                        // enum's values. For example, with members 0 to 4 and the exclude list
                        // {"2"}, the size is 4 and codes 0, 1, 3 and 4 fill indexes 0 to 3.
                        Array.Resize<mItem>(ref _Item, EnumCount- ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeContent enumValue in Enum.GetValues(typeof(Common.AnalyzeContent)))
                        {
                            if(ExcludeCount> 0)
                            {
                                // A code is the enum's integer value written in decimal, so the
                                // exclude list must use the same form, for example "2" rather than
                                // a member name.
                                if((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            // Elements of a struct array are written in place, so setting Code and
                            // then Name on _Item[ItemCount] changes the stored entry.
                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeContentName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeContentAll:        //分析内容（全体）

                        TitleLabel.Content = "分析内容（全体）";

                        // The enum cases below repeat the AnalyzeContent steps, each with its own
                        // enum, its own name lookup in Common and its own title text.
                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeContentAll)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeContentAll enumValue in Enum.GetValues(typeof(Common.AnalyzeContentAll)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if (_ExcludeCdList.Contains(((int)enumValue).ToString()))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeContentAllName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeContentRace:       //分析内容（レース）

                        TitleLabel.Content = "分析内容（レース）";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeContentRace)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeContentRace enumValue in Enum.GetValues(typeof(Common.AnalyzeContentRace)))
                        {
                            if(ExcludeCount> 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeContentRaceName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeContentSelectOne:  //分析内容（特定）

                        TitleLabel.Content = "分析内容（特定）";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeContentSelectOne)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeContentSelectOne enumValue in Enum.GetValues(typeof(Common.AnalyzeContentSelectOne)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeContentSelectOneName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeContentMap:        //分析内容（マップ）

                        TitleLabel.Content = "分析内容（開催場所：全国）";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeContentMap)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeContentMap enumValue in Enum.GetValues(typeof(Common.AnalyzeContentMap)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeContentMapName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeRange:             //分析範囲

                        TitleLabel.Content = "分析範囲";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeRange)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeRange enumValue in Enum.GetValues(typeof(Common.AnalyzeRange)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeRangeName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeTarget:            //分析対象

                        TitleLabel.Content = "分析対象";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeTarget)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeTarget enumValue in Enum.GetValues(typeof(Common.AnalyzeTarget)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeTargetName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeItem:              //分析項目

                        TitleLabel.Content = "分析項目";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeItem)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います

                        foreach (Common.AnalyzeItem enumValue in Enum.GetValues(typeof(Common.AnalyzeItem)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeItemName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.AnalyzeResult:            //分析結果

                        TitleLabel.Content = "分析結果";

                        EnumCount = Enum.GetNames(typeof(Common.AnalyzeResult)).Length;

                        Array.Resize<mItem>(ref _Item, EnumCount - ExcludeCount); //要素の追加を行います
                        foreach (Common.AnalyzeResult enumValue in Enum.GetValues(typeof(Common.AnalyzeResult)))
                        {
                            if (ExcludeCount > 0)
                            {
                                if ((_ExcludeCdList.Contains(((int)enumValue).ToString())))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = ((int)enumValue).ToString();
                            _Item[ItemCount].Name = Common.GetAnalyzeResultName(_Item[ItemCount].Code);

                            ItemCount += 1;
                        }
                        break;

                    case Category.KeibajoCd:                //競馬場

                        TitleLabel.Content = "競馬場";

                        //競馬場一覧データの取得
                        DataTable dtKeibajo = UmaJVData.JVData_CodeInf.GfnCreateDataTable_JyoCD();

                        using (DataView dv = dtKeibajo.DefaultView)
                        {
                            // Keeps only the rows that pass the filter CODE <= '10'. ToTable
                            // copies them into a new table, so the row count used below counts
                            // only those rows.
                            dv.RowFilter = "CODE <= '10'";
                            dtKeibajo = dv.ToTable();
                        }

                        // Sized from the filtered row count minus the exclude count, so excluded
                        // codes are expected to be among the kept rows.
                        Array.Resize<mItem>(ref _Item, dtKeibajo.Rows.Count-ExcludeCount); //要素の追加を行います
                        foreach (DataRow dr in dtKeibajo.Rows)
                        {
                            if (ExcludeCount > 0)
                            {
                                // CODE goes through Common.CStrEx both for the exclude check and
                                // for the stored code, so both are compared in the same string
                                // form.
                                if (_ExcludeCdList.Contains(Common.CStrEx(dr["CODE"], true)))
                                {
                                    continue;
                                }
                            }

                            _Item[ItemCount].Code = Common.CStrEx(dr["CODE"], true);
                            _Item[ItemCount].Name = Common.CStrEx(dr["NAME"], true);

                            ItemCount += 1;
                        }

                        break;

                    case Category.FavoriteOther:

						TitleLabel.Content = "お気に入りメニュー（その他）";
						
						List<AnalyzeUmaAppTable.APP_FAVORITE> FavoriteData = null;
                        // The favorites arrive already sorted by priority and then key number; if
                        // loading fails, this case adds no entries.
                        if (GetFavoriteData(ref FavoriteData))
                        {
                            //繰り返し処理
                            //※固定表示3つを除いた繰り返し処理
                            for (int i = 3; i < FavoriteData.Count; i++)
                            {
                                //addボタンリストに項目が存在しない、もしくは項目数が足りない場合に追加する
                                if ((_btnItem.Count()) <= ItemCount) { AddListButtonItem(); }
                                
                                // The favorites list has no fixed length, so the array grows by
                                // one per entry and a button is appended whenever all existing
                                // buttons are used. The loop starts at index 3, leaving out the
                                // first three sorted entries. For example, 25 favorites give 22
                                // entries and two added buttons.
                                Array.Resize<mItem>(ref _Item, ItemCount + 1); //要素の追加を行います
                                
                                // KeyNo becomes the entry's code, so SelectCode returns the
                                // favorite's key number and a matching selectCode starts that
                                // button pushed.
                                _Item[ItemCount].Code = Common.CStrEx(FavoriteData[i].KeyNo, true);
                                _Item[ItemCount].Name = Common.CStrEx(FavoriteData[i].ButtonName, true);

                                ItemCount += 1;
                            }
                        }

                        break;
                }

                //解析内容リストに表示
                //※リストボタン数を超えた項目は表示しない
                if (_Item != null)
                {
                    for (int i = 0; i < _Item.Length; i++)
                    {
                        // Entries beyond the button count are not shown. This matters for the
                        // fixed lists; the favorites case adds buttons as it needs them.
                        if (i < _btnItem.Count)
                        {
                            // Content and Visibility are set before FavoriteButtonVerticalChange
                            // runs, because it measures the button with its new text.
                            _btnItem[i].Content = _Item[i].Name;
                            _btnItem[i].Visibility = Visibility.Visible;
                            
                            // ボタン内の項目名表示位置設定
                            FavoriteButtonVerticalChange(_btnItem[i]);

                            // The entry whose code equals SelectCode starts pushed, so closing
                            // without a click returns it.
                            if (_Item[i].Code == _SelectCode)
                            {
                                _btnItem[i].Pushed = true;
                            }
                        }
                    }

                    // Each button takes 36 units and twenty fill 720, so the panel height is 36
                    // per entry. For example, 5 entries give 720 - 36*15 = 180, and 22 entries
                    // give 720 + 72 = 792.
                    Item.Height = (720 - (36 * (20 - _Item.Length)));

                    // Above ten entries the window height is fixed at 441, so the whole panel no
                    // longer fits at once.
                    if (_Item.Length > 10)
                    {
                        this.KeyArea.Margin = new Thickness(0, 3, 18, 0);        // スクロールバー追加のため表示位置変更
                        this.Height = 441;
                    }
                    else
                    {
                        this.KeyArea.Margin = new Thickness(0, 3, 0, 0);         // スクロールバー追加のため表示位置変更
                        // The window height is the panel height plus 82 (802 - 720), the same 82
                        // used for an empty list. For example, 4 entries give 802 - 36*16 = 226.
                        this.Height = (802 - (36 * (20 - (_Item.Length > 20 ? 20 : _Item.Length))));
                    }
                }
                else
                {
                    // With no entry array at all, for example favorites that failed to load on the
                    // first build, the window keeps only an 82-high frame with an empty panel.
                    this.KeyArea.Margin = new Thickness(0, 3, 0, 0);             // スクロールバー追加のため表示位置変更
                    this.Item.Height = 0;
                    this.Height = 82;
                }

                // OriginalTitle replaces the category title set in the switch.
                if (!((this._OriginalTitle.Equals(""))))
                {
                    this.TitleLabel.Content = this._OriginalTitle;
                }

                // The window's own Title follows the label whenever the label has text.
                if (!((this.TitleLabel.Content.ToString().Equals(""))))
                {
                    this.Title = this.TitleLabel.Content.ToString();
                }                
            }
            catch (Exception excep)
            {
                throw excep;
            }
        }

        /// <summary>
        /// Loads all favorites through Common.AppUma and sorts them in place by priority and then
        /// key number. It returns true only when the load reports success and supplies a non-null
        /// list; otherwise no sort is done.
        /// </summary>
        private bool GetFavoriteData(ref List<AnalyzeUmaAppTable.APP_FAVORITE> FavoriteData)
        {
            bool funcRetStatus = false;
            int itmPriority = 0;
            string[] itmSortKey = null;
            string itmswapStr = "";
            AnalyzeUmaAppTable.APP_FAVORITE itmSortData = new AnalyzeUmaAppTable.APP_FAVORITE();

            try
            {
                //お気に入り情報の取得
                if (Common.AppUma.GetFavoriteAllData(ref FavoriteData))
                {
                    // Success and no-data statuses are both accepted without a log entry. Any
                    // other status writes its error string to the log when that string is not
                    // blank, and the list is still used.
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND:
                            break;
                        default:
                            if (!(Common.AppUma.BriraRenErrString.Trim().Equals("")))
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }
                            break;
                    }

                    if (!(FavoriteData == null))
                    {
                        //優先順、キーNoの並びで、お気に入りデータを昇順に並び替える
                        itmSortKey = new string[FavoriteData.Count];
                        for (int i = 0; i <= (FavoriteData.Count - 1); i++)
                        {
                            // The sort key is the priority padded to two digits followed by KeyNo,
                            // so priority "3" with KeyNo "12" gives "0312". A priority that is not
                            // an integer gets "99" and sorts with priority 99, after all lower
                            // ones.
                            if (int.TryParse(FavoriteData[i].Priority, out itmPriority))
                            {
                                itmSortKey[i] = itmPriority.ToString("00") + FavoriteData[i].KeyNo;
                            }
                            else
                            {
                                itmSortKey[i] = "99" + FavoriteData[i].KeyNo;
                            }
                        }
                        // Exchange sort: each position i receives the smallest remaining key, and
                        // the key array is swapped alongside the list so each key stays paired
                        // with its entry. Keys compare as strings, so KeyNo order is text order.
                        for (int i = 0; i <= (FavoriteData.Count - 1); i++)
                        {
                            for (int k = i + 1; k <= (FavoriteData.Count - 1); k++)
                            {
                                if (itmSortKey[i].CompareTo(itmSortKey[k]) > 0)
                                {
                                    itmSortData = FavoriteData[i];
                                    FavoriteData[i] = FavoriteData[k];
                                    FavoriteData[k] = itmSortData;

                                    itmswapStr = itmSortKey[i];
                                    itmSortKey[i] = itmSortKey[k];
                                    itmSortKey[k] = itmswapStr;
                                }
                            }
                        }

                        funcRetStatus = true;
                    }
                }
                return funcRetStatus;
            }
            catch (Exception excep)
            {
                throw excep;
            }
            finally
            {
                itmSortKey = null;
            }
        }
        /// <summary>
        /// Aligns the button's text to the top and puts the full text in a tooltip when the text
        /// block is taller than the button; otherwise it centers the text and removes the tooltip.
        /// UpdateLayout before measuring gives ActualHeight values for the content just set, and
        /// the call at the end lays the button out again with the new alignment.
        /// </summary>
        public void FavoriteButtonVerticalChange(PushButton btn)
        {
            try
            {
                btn.UpdateLayout();
                //PushButtonコントロール内のtxtBlockを取得
                TextBlock txtBlock = btn.Template.FindName("BtnTextBlock", btn) as TextBlock;
                //PushButtonコントロール内にtxtBlockが存在するか
                if (txtBlock != null)
                {
                    //txtBlockの高さがbtnの高さを超えているか
                    if (txtBlock.ActualHeight > btn.ActualHeight)
                    {
                        // Top alignment shows a long name from its first line, and the tooltip
                        // carries the whole name.
                        btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Top;  //項目名の文字位置を上合せ
                        btn.ToolTip = btn.Content;                                         //ツールチップを表示
                    }
                    else
                    {
                        btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Center;  //項目名の文字位置を中央合せ
                        btn.ToolTip = null;  //ツールチップを非表示
                    }
                }
                else
                {
                    // Without a template part named BtnTextBlock nothing can be measured, so the
                    // centered look without a tooltip is used.
                    btn.TextVerticalAlignment = System.Windows.VerticalAlignment.Center;  //項目名の文字位置を中央合せ
                    btn.ToolTip = null;  //ツールチップを非表示
                }
                btn.UpdateLayout();
            }
            catch (Exception e)
            {
                Common.LM.ExceptionMessage(e);
            }
        }

    }
}
