/*
 * Dialog that saves the current analysis as a favorite. It takes the search conditions in a
 * Common.FO_Parameter and prefills the name, button name and note from AnalyzeName and
 * BunsekiJyoken on first activation. The add button validates the input and stores the entry
 * through Common.AppUma.FavoriteDataWrite. The constructor that takes a parameter refuses
 * conditions with an empty value and reports this only through ErrFlg. After a successful write it
 * calls Common.Favorite.FavoriteButtonShow and closes; after a failed write it stays open with
 * focus on the name box.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace AnalyzeUma
{
    /// <summary>
    /// FavoriteAddWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class FavoriteAddWindow : Window
    {
        private bool moveWindowFlag;
        private Point pointMouse = new Point(-1, -1);
        /// <summary>
        /// Set true at the end of either constructor and cleared after the first activation. It
        /// keeps SetDefaultText from overwriting the user's edits each time the window is activated
        /// again.
        /// </summary>
        private bool InitFlg;
        private bool _ErrFlg;
        /// <summary>
        /// True only when the FO_Parameter constructor found an empty condition. That constructor
        /// then returns before ItemClear and before InitFlg is set, so the defaults are never
        /// filled in.
        /// </summary>
        public bool ErrFlg
        {
            get
            {
                return _ErrFlg;
            }
        }

        private Common.FO_Parameter _fo_param;

        #region 分析情報の受け渡し用プロパティ
        /// <summary>
        /// Both values are read only at first activation, so they can be assigned after
        /// construction as long as that happens before the window is shown.
        /// </summary>
        private string _BunsekiJyoken = "";
        public string BunsekiJyoken
        {
            get
            {
                return _BunsekiJyoken;
            }
            set
            {
                _BunsekiJyoken = value;
            }
        }

        private string _AnalyzeName = "";
        public string AnalyzeName
        {
            get
            {
                return _AnalyzeName;
            }
            set
            {
                _AnalyzeName = value;
            }
        }
        #endregion

        #region FavoriteAddWindow()
        public FavoriteAddWindow()
        {
            try
            {
                InitializeComponent();
                // The parameterless form stores a new, empty FO_Parameter and skips the condition
                // check.
                _fo_param = new Common.FO_Parameter();

                //テキストボックスクリア
                ItemClear();
                InitFlg = true;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        public FavoriteAddWindow(Common.FO_Parameter fo_param)
        {
            try
            {
                InitializeComponent();
                _fo_param = fo_param;

                // Each condition value is converted to text, and the first one that gives an empty
                // string shows the warning and stops the rest of the set-up.
                foreach(int key in _fo_param.FO_SearchConditions.Keys)
                {
                    if (_fo_param.FO_SearchConditions[key].ToString() == "")
                    {
                        Common.LM.MsgBox("未設定の分析条件が存在します。" + Environment.NewLine + "分析条件を入力してください。",
                            MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                        _ErrFlg = true;
                        return;
                    }
                }

                //テキストボックスクリア
                ItemClear();

                InitFlg = true;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #region ボタンイベント

        #region btnClose_Click()
        //閉じるボタン
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.Close();
            }
            catch (Exception exp)
            {
                //エラー出力   
                Common.LM.ExceptionMessage(exp);
            }
        }
        #endregion

        #region btnAdd_Click()
        //追加ボタンチェック
        private void btnAdd_Click(object sender, RoutedEventArgs e)
        {

            // strRet receives a value from FavoriteDataWrite that picks the failure message;
            // intRet holds its parsed form.
            int intRet = 0;
            string strRet = "";

            try
            {
                //100件超えてたらエラー
                if (Common.AppUma.GetAddFavoriteKeyNo() > 99L)
                {
                    // Shown before any input is checked when GetAddFavoriteKeyNo returns more than
                    // 99, e.g. 100.
                    Common.LM.MsgBox("お気に入りの登録件数を超えているため登録できません。", MessageBoxImage.Information
                                    , MessageBoxButton.OK, "情報");
                    return;
                }

                //まずは設名入力チェック
                if (txtName.Text.Trim().Equals(""))
                {
                    // The name and the button name must be non-blank after trimming; the note may
                    // be empty.
                    Common.LM.MsgBox("お気に入り名が未入力です。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    txtName.Focus();
                    return;
                }

                //ボタン名入力チェック
                if (txtBtnName.Text.Trim().Equals(""))
                {
                    Common.LM.MsgBox("ボタン名が未入力です。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    txtBtnName.Focus();
                    return;
                }

                //文字数チェック
                if (ByteLength(txtName.Text.Trim()) > 100)
                {
                    // Lengths are counted in Shift_JIS bytes, where a full-width character takes
                    // two bytes and an ASCII letter takes one. So the 100-byte name limit allows
                    // 50 full-width or 100 half-width characters, and 51 full-width characters
                    // (102 bytes) are refused. The 50-byte button name and 250-byte note limits
                    // follow the same rule.
                    Common.LM.MsgBox("お気に入り名は全角５０文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    txtName.Focus();
                    return;
                }
                if (ByteLength(txtBtnName.Text.Trim()) > 50)
                {
                    Common.LM.MsgBox("ボタン名は全角２５文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    txtBtnName.Focus();
                    return;
                }
                if (ByteLength(txtNote.Text.Trim()) > 250)
                {
                    Common.LM.MsgBox("備考は全角１２５文字以内で入力してください。", MessageBoxImage.Warning, MessageBoxButton.OK, "エラー");
                    txtNote.Focus();
                    return;
                }

                //登録確認 ●
                if (Common.LM.MsgBoxResult("登録します。よろしいですか。", MessageBoxImage.Question
                                            , MessageBoxButton.YesNo, "確認") == MessageBoxResult.No)
                {
                    // Answering No returns and leaves all input as entered.
                    return;
                }

                //画面からデータの取り込み
                if (Common.AppUma.FavoriteDataWrite(ref strRet, txtName.Text.Trim(), txtBtnName.Text.Trim() ,  
                                                    txtNote.Text.Trim(), _fo_param) == false)
                {
                    //▼▼▼ SQLServerとの接続エラー時処理 - ここから ▼▼▼
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        // After a failed write, the shared error text is logged only when the
                        // status is neither of these two and the text is non-blank.
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:    //正常終了しているがメッセージ設定されている場合があるので見てる。
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND: //レコードが０件でキーが発見できない
                            //何もしない
                            break;
                        default:

                            //エラー内容をログファイルに出力
                            if (Common.AppUma.BriraRenErrString.Trim().Equals("") == false)
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }
                            break;
                    }
                    //▲▲▲ SQLServerとの接続エラー時処理 - ここまで ▲▲▲

                    //NGの場合
                    if (int.TryParse(strRet, out intRet) == false)
                    {
                        // strRet picks the message: text that does not parse as an integer gives
                        // the general failure, and a number above 99 gives the count-limit
                        // message.
                        Common.LM.MsgBox("登録に失敗しました。", MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                    }
                    else if (intRet > 99)
                    {
                        Common.LM.MsgBox("お気に入りの登録件数を超えているため登録できません。", MessageBoxImage.Information
                                            , MessageBoxButton.OK, "情報");
                    }
                    // Focus returns to the name box after every failed write, whichever message
                    // was shown.
                    txtName.Focus();               
                }
                else
                {
                    Common.LM.MsgBox("登録しました。", MessageBoxImage.Information, MessageBoxButton.OK, "確認");
                    // Reached only after a successful write, which is the only path that closes
                    // the window after saving.
                    Common.Favorite.FavoriteButtonShow();

                    //▼▼▼ SQLServerとの接続エラー時処理 - ここから ▼▼▼
                    switch (Common.AppUma.BriraRenErrStatus)
                    {
                        case BriraRen.BriraRen.ERR_STATUS.NO_ERR:    //正常終了しているがメッセージ設定されている場合があるので見てる。
                        case BriraRen.BriraRen.ERR_STATUS.ERR_DATA_NOT_FOUND: //レコードが０件でキーが発見できない
                            //何もしない
                            break;
                        default:

                            //エラー内容をログファイルに出力
                            if (Common.AppUma.BriraRenErrString.Trim().Equals("") == false)
                            {
                                Common.LM.ErrLog(Common.AppUma.BriraRenErrString);
                            }
                            break;
                    }
                    //▲▲▲ SQLServerとの接続エラー時処理 - ここまで ▲▲▲

                    this.Close();
                }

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
                if (e.LeftButton == MouseButtonState.Pressed)      //	マウスの左ボタンが押されているとき
                {
                    Point nowMousePoint = e.GetPosition(this);  //画面上のMouseの位置を取得する

                    if (moveWindowFlag)                         //ウィンドウ移動フラグがTrueなら移動する
                    {
                        // The window moves by the pointer's offset from the point recorded in
                        // Title_MouseDown. That point is relative to the window and the window
                        // follows the pointer, so the grab point stays under the cursor.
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

        #region 表示中処理
        private void Window_Activated(object sender, EventArgs e)
        {
            try
            {
                //初回起動時のみ
                if (InitFlg)
                {
                    // Activated fires each time the window regains focus; InitFlg limits the
                    // prefill and the initial focus to the first time.
                    SetDefaultText();

                    //初期フォーカス
                    txtName.Focus();
                    InitFlg = false;
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #endregion

        #region 関数
        #region ItemClear()
        //項目クリア
        private void ItemClear()
        {
            try
            {
                txtName.Clear();
                txtBtnName.Clear();
                txtNote.Clear();
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #region バイト数取得
        /// <summary>
        /// バイト数取得
        /// ShiftJISコードに変換後のデータ長（Byte）を返す
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        private int ByteLength(string value)
        {
            int _ByteLength = 0;
            // The encoding is looked up on every call. GetByteCount throws on a null string, and
            // the rethrow passes any exception on to the catch in btnAdd_Click.
            System.Text.Encoding sjisEnc = System.Text.Encoding.GetEncoding("Shift_JIS");

            try
            {
                _ByteLength = sjisEnc.GetByteCount(value);

                return _ByteLength;

            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #region ドフォルトテキストセット
        private void SetDefaultText()
        {
            try
            {
                // The analysis name prefills both the favorite name and the button name, and
                // BunsekiJyoken becomes the note. These values still have to pass the byte limits
                // in btnAdd_Click.
                txtName.Text = _AnalyzeName;
                txtBtnName.Text = _AnalyzeName;
                txtNote.Text = _BunsekiJyoken;
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }
        #endregion

        #endregion
    }
}
