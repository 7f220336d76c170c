/*
 * Shows a settings window for the image output format, the image save folder and the data folder,
 * and saves changes through Common. The constructor records the current values as a baseline (the
 * Bf fields). MfnCompInputData reads the controls into the Af fields and compares them with that
 * baseline, and both Save and window closing use the result to decide whether anything changed.
 * Save runs in a fixed order: compare, validate, confirm, create the data folder, copy the old
 * data to the new folder, write each changed setting, then reload the configuration and move the
 * baseline forward. Handlers on the title bar let the window be dragged by hand.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;

using MiroTia;
using BriraRen;
using BriraRenDiv;
using AmsPrint;

namespace AnalyzeUma
{
    /*===================================================================================
   '   クラス名    ：ConfigSetWindow
   '   概要        ：装置設定画面クラス
   '   作成日      ：2012/06/21
   '   更新日      ：
   '===================================================================================
   '   変更日      ：
   '   変更理由    ：
   '===================================================================================*/

    public partial class ConfigSetWindow : System.Windows.Window
    {
        //コンストラクタ引数(初期表示モード) -----------0:初回起動 1:通常起動
        public const int OPEN_FIRST = 0;
        /// <summary>
        /// Any value other than OPEN_FIRST behaves like this one, because every check in the class
        /// only compares OpenMode with OPEN_FIRST.
        /// </summary>
        public const int OPEN_NORMAL = 1;

        /// <summary>
        /// Backing field for Status. A save sets it to false when writing or reloading the settings
        /// fails, and back to true when its reload succeeds. A failed copy or a cancelled save
        /// leaves it as it was.
        /// </summary>
        private bool Statusflg = true;
        public bool Status //画面起動状態 -----------状態フラグ(True:正常、False:異常)
        {
            get { return Statusflg; }
            set { Statusflg = value; }
        }
        //ウィンドウ移動用変数
        private Point pointMouse = new Point(-1, -1);     //マウスの位置
        /// <summary>
        /// Set only by Title_MouseDown on a left press and cleared by Window_MouseUp.
        /// Window_MouseMove shifts the window only while it is true.
        /// </summary>
        private bool moveWindowFlag;    //ウィンドウ移動フラグ

        /// <summary>
        /// Holds btnGazoType1, 2 and 3 in that order. MfnCompInputData maps index 0, 1 and 2 to
        /// BMP, JPG and PNG, so this order must match the constructor's switch.
        /// </summary>
        private List<PushButton> _btnGazoType = null;


        /// <summary>
        /// Baseline output mode: the value from Common when the window opened, replaced only after
        /// a save whose reload succeeds.
        /// </summary>
        private AmsPrint.AmsPrint.PRINT_MODE GazouOutKbnBf;
        /// <summary>
        /// Mode read from the pushed button by MfnCompInputData. If no button is pushed, it keeps
        /// whatever value it last held.
        /// </summary>
        private AmsPrint.AmsPrint.PRINT_MODE GazouOutKbnAf;                //出力区分

        /// <summary>
        /// The Bf folders are the baseline and start empty. They are filled only in normal mode or
        /// after a successful save, so in first-run mode any non-empty folder text counts as a
        /// change.
        /// </summary>
        private string GazouFolderBf = "";          //保存場所フォルダ
        private string JRAVANFolderBf = "";         //JRA-VANデータフォルダ
        /// <summary>
        /// The Af folders are the trimmed text box contents captured by MfnCompInputData.
        /// Validation, copying and saving all read these fields, so MfnCompInputData must run
        /// before them.
        /// </summary>
        private string GazouFolderAf = "";          //保存場所フォルダ
        private string JRAVANFolderAf = "";         //JRA-VANデータフォルダ

        /// <summary>
        /// Open mode passed to the constructor. OPEN_FIRST also forces every setting to be written
        /// on save and the file version to be recorded.
        /// </summary>
        private int OpenMode = 0;                   //コンストラクタ引数

        /*===================================================================================
        '   処 理 名    ：装置設定画面コンストラクタ
        '   関 数 名    ：(ConfigSetWindow)
        '   引    数    ：PintOpenMode :初期表示モード(0:初回起動 1:通常起動)
        '   戻 り 値    ：無し
        '   処理説明    ：装置設定画面を初期化します
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        public ConfigSetWindow(int PintOpenMode)
        {
            // Any exception here is reported through Common.LM and swallowed, so the constructor
            // still returns normally.
            try
            {
                InitializeComponent();

                Status = true;
                OpenMode = PintOpenMode;
                // The baseline mode comes from Common, while the baseline folders are cleared here
                // and filled only in the normal-mode branch below.
                GazouOutKbnBf = Common.GazouOutKbn;
                GazouFolderBf = "";
                JRAVANFolderBf = "";

                // The button list must exist before a button is pushed below and before any click
                // or compare handler reads it.
                SetListbtnGazoType();

                //画像出力種別ボタンの初期状態
                switch (Common.GazouOutKbn)
                {
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_BMP:
                        btnGazoType1.Pushed = true;
                        break;
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_JPG:
                        btnGazoType2.Pushed = true;
                        break;
                    case AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG:
                        btnGazoType3.Pushed = true;
                        break;
                    // An unrecognized mode pushes the PNG button. MfnCompInputData will then read
                    // PNG, which differs from the stored baseline, so the window reports a change
                    // until it is saved.
                    default:
                        btnGazoType3.Pushed = true;
                        break;
                }

                // First run proposes two subfolders of the executable's directory; for example, an
                // assembly in C:\App gives C:\App\ plus each subfolder name and a trailing
                // backslash. The baseline folders stay empty, so these proposals count as unsaved
                // changes.
                if (OpenMode == ConfigSetWindow.OPEN_FIRST)
                {
                    TitleLabel.Content = "初期設定";
                    this.Title = TitleLabel.Content.ToString();
                    txtGazoFolder.Text = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\分析結果\";
                    txtDataFolder.Text = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\JVDATA\";
                }
                else
                {
                    // Normal mode shows the stored folders and records the same text as the
                    // baseline, so an untouched window compares as unchanged.
                    txtGazoFolder.Text = Common.GazouOutFolder;
                    txtDataFolder.Text = Common.AppJRAVAN.JRA_VAN_DIRECTORY;
                    GazouFolderBf = txtGazoFolder.Text.ToString();
                    JRAVANFolderBf = txtDataFolder.Text.ToString();
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'ConfigSetWindow
        //===================================================================================

        //===================================================================================
        // '入力処理
        //===================================================================================
        /*===================================================================================
        '   処 理 名    ：装置設定画面ロード処理
        '   関 数 名    ：(Window_Loaded)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：無し
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
        }
        //===================================================================================
        //  End Sub   'Window_Loaded
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：Form1閉じる前 終了確認
        '   関 数 名    ：(Window_Closing)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :フォームを閉じる(X)ボタンが押下された時True
        '   戻 り 値    ：無し
        '   処理説明    ：
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '==================================================================================+/
        */
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string strMsg = "";
            // The user is asked only when MfnCompInputData finds a difference from the baseline,
            // and answering No sets e.Cancel so the window stays open. After a save whose reload
            // succeeds, the baseline matches the controls and closing is silent.
            try
            {
                //入力終了処理
                if (MfnCompInputData() == false)
                {
                    strMsg = "設定内容が保存されていません。" + "\n" + "保存しないで閉じますか？";
                    if (Common.LM.MsgBoxResult(strMsg, MessageBoxImage.Question, MessageBoxButton.YesNo, "確認") == MessageBoxResult.No)
                    {
                        e.Cancel = true;
                        return;
                    }
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'Window_Closing
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：画像出力種別ボタンOnClick処理
        '   関 数 名    ：(btnGazoType_Click)
        '   引    数    ：Sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：画像出力種別ボタンOnClick処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void btnGazoType_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            try
            {
                // The cast assumes the sender is a PushButton. All three buttons are cleared and
                // then the clicked one is pushed, which gives radio-button behaviour.
                PushButton btn = (PushButton)sender;

                for (int i = 0; i <= _btnGazoType.Count - 1; i++)
                {
                    _btnGazoType[i].Pushed = false;
                }
                // Pushing after clearing keeps exactly one button pushed, even when the clicked
                // button was already pushed.
                btn.Pushed = true;
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'btnGazoType_Click
        //===================================================================================



        private void btnGazoFolder_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string strFolerName = "";
            try
            {
                // An empty box falls back to the default result folder under the executable's
                // directory, used only as the dialog's starting point.
                strFolerName = txtGazoFolder.Text.ToString();

                if (strFolerName == "")
                {
                    strFolerName = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\分析結果\";
                }

                // The text box changes only when the dialog returns OK, and the new path then ends
                // in a backslash.
                if (MfnOpenAMSFolderBrowserDlg(ref strFolerName))
                {
                    txtGazoFolder.Text = strFolerName;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        /*===================================================================================
        '   処 理 名    ：フォルダブラウザダイアログ
        '   関 数 名    ：(btnDataFolder_Click)
        '   引    数    ：sender
        '             ：e
        '   戻 り 値    ：無し
        '   処理説明    ：フォルダブラウザダイアログ
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void btnDataFolder_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string strFolerName = "";
            try
            {
                // Same pattern as the image folder button, with the default data subfolder as the
                // fallback start.
                strFolerName = txtDataFolder.Text.ToString();

                if (strFolerName == "")
                {
                    strFolerName = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\JVDATA\";
                }

                // Cancelling the dialog leaves the box, and therefore the pending data folder,
                // untouched.
                if (MfnOpenAMSFolderBrowserDlg(ref strFolerName))
                {
                    txtDataFolder.Text = strFolerName;
                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'btnDataFolder_Click(
        //===================================================================================


        private void btnVersion_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            VersionWindow objVersion = null;
            try
            {

                // ShowDialog blocks until the version window is dismissed. The reference is
                // cleared in finally whether or not showing it threw.
                objVersion = new VersionWindow();
                objVersion.ShowDialog();
                objVersion.Close();



            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                objVersion = null;
            }
        }


        /*===================================================================================
        '   処 理 名    ：閉じるボタンOnClick処理
        '   関 数 名    ：(btnClose_Click)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：閉じるボタンOnClick処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void btnClose_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Closing goes through Window_Closing, so unsaved changes still trigger the
            // confirmation there.
            try
            {
                //装置設定画面を非表示にする
                this.Close();


            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'btnClose_Click
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：保存ボタンOnClick処理
        '   関 数 名    ：(btnSave_Click)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：保存ボタンOnClick処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void btnSave_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string strMsg = "";
            // Each step below either stops the save or feeds the next. The Af fields filled by
            // MfnCompInputData are what validation, folder creation, copying and writing all use.
            try
            {
                //入力データチェック
                if (MfnCompInputData())
                {
                    // A true result means nothing differs from the baseline, so Save does nothing
                    // and shows no message.
                    return;
                }
                //入力データチェック
                if (MfnCheckInputData() == false)
                {
                    // The checks show their own messages, so a false result only needs to return.
                    return;
                }

                strMsg = "設定内容を保存しますか？";

                // Answering No leaves every setting untouched and keeps the edits in the window.
                if (Common.LM.MsgBoxResult(strMsg, MessageBoxImage.Question, MessageBoxButton.YesNo, "確認") == MessageBoxResult.Yes)
                {

                    // The data folder is created here, after validation has already accepted a
                    // missing folder. That way it exists as the destination when the copy step
                    // runs. It stays created even if the copy later fails.
                    if (System.IO.Directory.Exists(JRAVANFolderAf) == false)
                    {
                        MfnCreateFolder(JRAVANFolderAf);
                    }


                    // A false result means the copy failed and an error was already shown. No
                    // setting is written and Status is left as it was.
                    if (MfnCheckCopyJRAVANDataFolder())
                    {

                        if (MfnSetConfigSetData())
                        {
                            strMsg = "設定内容を保存しました。";
                            Common.LM.MsgBoxResult(strMsg, MessageBoxImage.Asterisk, MessageBoxButton.OK, "確認");

                            // The settings are reloaded into Common. Only when the reload succeeds
                            // is the baseline taken from Common, so later comparisons and closing
                            // treat the saved values as unchanged.
                            if (Common.ConFigSet.GfnGetConfigData())
                            {
                                Status = true;
                                // Taking the baseline from Common rather than from the text boxes
                                // means the next comparison uses exactly the stored form of each
                                // value.
                                GazouOutKbnBf = Common.GazouOutKbn;
                                GazouFolderBf = Common.GazouOutFolder;
                                JRAVANFolderBf = Common.AppJRAVAN.JRA_VAN_DIRECTORY;

                                // Called only after the reload, when Common already holds the new
                                // data folder.
                                Common.AppJRAVAN.GfnSetBriraRenPath();
                            }
                            else
                            {
                                // When the reload fails, the old baseline is kept, so closing will
                                // still prompt even though the settings were written.
                                Status = false;
                            }
                        }
                        else
                        {
                            // This also covers a partial write, because MfnSetConfigSetData keeps
                            // writing the other settings after one fails.
                            strMsg = "設定内容の保存に失敗しました。";
                            Common.LM.MsgBoxResult(strMsg, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                            Status = false;
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'btnSave_Click
        //===================================================================================


        //*********************************************************************************
        //制御処理
        //*********************************************************************************
        /*===================================================================================
        '   処 理 名    ：MOUSE UPイベント
        '   関 数 名    ：(Window_MouseUp)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE UPイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Window_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // Ends any drag, so later move events no longer shift the window.
            try
            {

                //ウィンドウ移動モードフラグをFALSEにする
                moveWindowFlag = false;

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'Window_MouseUp
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：MOUSE DOWNイベント
        '   関 数 名    ：(Title_MouseDown)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE DOWNイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Title_MouseDown(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // Only a left press records the start point, in window coordinates, and enters drag
            // mode.
            try
            {

                //左ボタンが押されていたら
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //クリック位置を記録する
                    Point pnt = e.GetPosition(this);
                    pointMouse = pnt;
                    //ウィンドウ移動モードフラグをTrueにする
                    moveWindowFlag = true;
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'Title_MouseDown
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：MOUSE MOVEイベント
        '   関 数 名    ：(Window_MouseMove)
        '   引    数    ：sender       :イベント発生時のオブジェクト
        '             ：e            :イベント発生時のパラメータ
        '   戻 り 値    ：無し
        '   処理説明    ：MOUSE MOVEイベント
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // The window moves by the cursor's offset from the recorded point. Because that point
            // is window-relative and the window follows the cursor, the point never needs
            // updating. Example: a press at (10,5) and a cursor at (14,8) add 4 to Left and 3 to
            // Top, after which the cursor is again at (10,5) relative to the window.
            try
            {
                //左ボタン
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    //現在のカーソル位置
                    Point pnt = e.GetPosition(this);

                    //ウィンドウ移動モードの場合
                    if (moveWindowFlag == true)
                    {
                        //マウスポインタが移動した分、ウィンドウも移動させる
                        this.Left += (pnt.X - pointMouse.X);
                        this.Top += (pnt.Y - pointMouse.Y);
                    }
                }

            }
            catch (Exception ex)
            {
                Common.LM.ExceptionMessage(ex);
            }
        }
        //===================================================================================
        //  End Sub   'Window_MouseMove
        //===================================================================================


        //===================================================================================
        // ' 内部処理（共通系）
        //===================================================================================
        /*===================================================================================
        '   処 理 名    ：リストセット処理
        '   関 数 名    ：(SetListbtnGazoType)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：リストセット処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private void SetListbtnGazoType()
        {
            try
            {
                // The list is built only once; a later call keeps the existing list. Exceptions
                // are rethrown to the constructor's handler.
                if (_btnGazoType == null)
                {
                    _btnGazoType = new List<PushButton>();
                    _btnGazoType.Add(btnGazoType1);
                    _btnGazoType.Add(btnGazoType2);
                    _btnGazoType.Add(btnGazoType3);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        //===================================================================================
        //  End Function   'SetListbtnGazoType
        //===================================================================================



        /*===================================================================================
        '   処 理 名    ：フォルダブラウザダイアログ
        '   関 数 名    ：(MfnOpenAMSFolderBrowserDlg)
        '   引    数    ：pFolerName   :フォルダ名
        '   戻 り 値    ：無し
        '   処理説明    ：フォルダブラウザダイアログ
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnOpenAMSFolderBrowserDlg(ref string pFolerName)
        {
            bool ret = false;

            string strFolder = "";
            string strSaveFolder = "";
            string[] strSplitFolder;

            DRADEREXFolderBrowserDlg objAMSFolderBrowserDlg = null;
            try
            {


                // Walks the path one segment at a time to find the deepest existing prefix, which
                // becomes the dialog's start. Example: for C:\Data\New\ where only C:\Data exists,
                // C:\ and C:\Data\ pass and C:\Data\New\ fails, so the start is C:\Data\. If even
                // the first segment is missing, the start stays empty.
                strSplitFolder = pFolerName.Split('\\');
                foreach (string strData in strSplitFolder)
                {
                    strSaveFolder += strData + @"\";
                    if (System.IO.Directory.Exists(strSaveFolder) == false)
                    {
                        break;
                    }
                    // strFolder advances only after its prefix is confirmed to exist, so it never
                    // points at a missing folder.
                    strFolder = strSaveFolder;
                }

                // The dialog is given this window's native handle. Any result other than OK leaves
                // pFolerName untouched and returns false.
                IntPtr objWindow = new System.Windows.Interop.WindowInteropHelper(this).Handle;
                objAMSFolderBrowserDlg = new DRADEREXFolderBrowserDlg(objWindow);
                objAMSFolderBrowserDlg.Description = "フォルダーを選択してください。";
                objAMSFolderBrowserDlg.SelectedPath = strFolder;

                if (objAMSFolderBrowserDlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // A trailing backslash is appended, matching the form of the default folders
                    // proposed by the constructor.
                    pFolerName = objAMSFolderBrowserDlg.SelectedPath + @"\";
                    ret = true;
                }
            }
            catch (Exception ex)
            {
                // Errors are reported and false is returned, so callers treat them like a
                // cancelled dialog.
                Common.LM.ExceptionMessage(ex);
            }
            finally
            {
                objAMSFolderBrowserDlg = null;
            }

            return ret;
        }
        //===================================================================================
        //  End Function   'MfnOpenAMSFolderBrowserDlg
        //===================================================================================





        /*===================================================================================
        '   処 理 名    ：入力完了データ処理
        '   関 数 名    ：(MfnCompInputData)
        '   引    数    ：無し
        '   戻 り 値    ：取消or保存：True、変更あり:False(FormClosingイベントCnacel=Falseはウィンドウを閉じる)
        '   処理説明    ：入力完了データ処理
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCompInputData()
        {
            // Starts as unchanged and becomes false on any difference. True therefore means no
            // change, and callers negate it to mean there are unsaved edits.
            bool ret = true;

            try
            {
                // The pushed button's index selects the mode: 0 is BMP, 1 is JPG and 2 is PNG. If
                // several buttons are pushed, the last one wins.
                for (int lngCoutn = 0; lngCoutn <= _btnGazoType.Count - 1; lngCoutn++)
                {
                    if (_btnGazoType[lngCoutn].Pushed == true)
                    {
                        switch (lngCoutn)
                        {
                            case 0:
                                GazouOutKbnAf = AmsPrint.AmsPrint.PRINT_MODE.FILE_BMP;
                                break;
                            case 1:
                                GazouOutKbnAf = AmsPrint.AmsPrint.PRINT_MODE.FILE_JPG;
                                break;
                            case 2:
                                GazouOutKbnAf = AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG;
                                break;

                        }
                    }
                }

                // The text is trimmed, so surrounding spaces neither count as a change nor reach
                // the saved setting. The comparisons below are ordinal and case-sensitive, so C:\A
                // and C:\A\ count as different.
                GazouFolderAf = txtGazoFolder.Text.Trim();
                JRAVANFolderAf = txtDataFolder.Text.Trim();


                if (GazouOutKbnBf != GazouOutKbnAf)
                {
                    ret = false;
                }

                if (GazouFolderBf != GazouFolderAf)
                {
                    ret = false;
                }

                if (JRAVANFolderBf != JRAVANFolderAf)
                {
                    ret = false;
                }


            }
            catch (Exception ex)
            {
                // After an exception, the result computed so far is returned, which may report no
                // change.
                Common.LM.ExceptionMessage(ex);
            }
            return ret;
        }
        //===================================================================================
        //  End Function   'MfnCompInputData
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：入力データチェック
        '   関 数 名    ：(MfnCheckInputData)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：入力データチェック
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCheckInputData()
        {
            try
            {
                // The image folder is checked first, and the first failing check stops the chain,
                // so at most one message is shown.
                if (this.MfnCheckGazouDataFolder() == false)
                {
                    return false;
                }

                if (this.MfnCheckJRAVANDataFolder() == false)
                {
                    return false;
                }


                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        //===================================================================================
        //  End Function   'MfnCheckInputData
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：画像データフォルダ入力チェック
        '   関 数 名    ：(MfnCheckGazouDataFolder)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：画像データフォルダ入力チェック
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCheckGazouDataFolder()
        {
            string strMsg = "";


            try
            {

                // The limit is in Shift_JIS bytes, so full-width characters count twice. For
                // example, 128 full-width characters take 256 bytes and are rejected, while 255
                // ASCII characters pass.
                if (System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(GazouFolderAf) > 255)
                {
                    strMsg = "画像ファイル保存場所が255文字(半角)を" + "\n" + "超えているため保存できません。";
                    Common.LM.MsgBox(strMsg, MessageBoxImage.Exclamation, MessageBoxButton.OK, "エラー");
                    return false;
                }


                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        //===================================================================================
        //  End Function   'MfnCheckGazouDataFolder
        //===================================================================================



        /*===================================================================================
        '   処 理 名    ：JRAVANデータフォルダ入力チェック
        '   関 数 名    ：(MfnCheckJRAVANDataFolder)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：JRAVANデータフォルダ入力チェック
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCheckJRAVANDataFolder()
        {
            bool blnRet = false;
            string strMsg = "";
            string DBVersion = "";
            string VetenDivVersion = "";
            string UmaraceDataDivVersion = "";
            BriraRenDiv.BriraRenDiv objBriraRenDiv = new BriraRenDiv.BriraRenDiv();


            try
            {
                // Same 255-byte Shift_JIS limit as the image folder, checked before anything on
                // disk is examined.
                if (System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(JRAVANFolderAf) > 255)
                {
                    strMsg = "データ保存場所が255文字(半角)を" + "\n" + "超えているため保存できません。";
                    Common.LM.MsgBox(strMsg, MessageBoxImage.Exclamation, MessageBoxButton.OK, "エラー");

                    return false;
                }

                // A folder that does not exist passes and is created later by Save. An existing
                // folder must either report DB info whose third value equals Common.JRAVAN_NAME,
                // or contain nothing at all.
                if (System.IO.Directory.Exists(JRAVANFolderAf) == true)
                {
                    objBriraRenDiv.BriraRenPath = JRAVANFolderAf;

                    // DBInfoGet fills three values by reference. Only the third is compared, and
                    // only when the call returns true.
                    blnRet = objBriraRenDiv.DBInfoGet(ref DBVersion, ref VetenDivVersion, ref UmaraceDataDivVersion);
                    if (blnRet == true)
                    {
                        if (UmaraceDataDivVersion.Equals(Common.JRAVAN_NAME) == false)
                        {
                            strMsg = "データ保存場所にJV-Link以外のデータが" + "\n" + "存在するため保存できません。";
                            Common.LM.MsgBox(strMsg, MessageBoxImage.Exclamation, MessageBoxButton.OK, "エラー");
                            return false;
                        }


                    }
                    else
                    {
                        //フォルダやファイルの有無を確認する
                        string[] files = System.IO.Directory.GetFiles(
                                    JRAVANFolderAf, "*", System.IO.SearchOption.AllDirectories);
                        // Any file at any depth rejects the folder.
                        if (files.Length != 0)
                        {
                            strMsg = "データ保存場所にフォルダ・ファイルが" + "\n" + "存在するため保存できません。";
                            Common.LM.MsgBox(strMsg, MessageBoxImage.Exclamation, MessageBoxButton.OK, "エラー");
                            return false;

                        }
                        // Any subfolder, even an empty one, also rejects it. Together the two
                        // checks accept only a folder with no entries.
                        string[] dirs = System.IO.Directory.GetDirectories(
                                    JRAVANFolderAf, "*", System.IO.SearchOption.AllDirectories);
                        if (dirs.Length != 0)
                        {
                            strMsg = "データ保存場所にフォルダ・ファイルが" + "\n" + "存在するため保存できません。";
                            Common.LM.MsgBox(strMsg, MessageBoxImage.Exclamation, MessageBoxButton.OK, "エラー");
                            return false;

                        }



                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                objBriraRenDiv = null;
            }
        }
        //===================================================================================
        //  End Function   'MfnCheckJRAVANDataFolder
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：フォルダ作成
        '   関 数 名    ：(MfnCreateFolder)
        '   引    数    ：FolderName   :作成するフォルダ名
        '   戻 り 値    ：無し
        '   処理説明    ：フォルダ作成
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCreateFolder(string FolderName)
        {
            bool blnRet = true;

            string strSaveFolder = "";
            try
            {
                // Rebuilds the path segment by segment and creates each missing level. Empty
                // segments, such as the one after a trailing backslash, are skipped. Example:
                // D:\A\B\ produces D:\, D:\A\ and D:\A\B\, and only the missing ones are created.
                // Both callers ignore the return value, and errors are rethrown.
                string[] strSplitFolder = (FolderName).Split('\\');
                for (int i = 0; i < strSplitFolder.Length; i++)
                {


                    if (strSplitFolder[i] != "")
                    {
                        if (strSaveFolder == "")
                        {
                            // The first non-empty segment becomes the root; for example, D:
                            // becomes D:\.
                            strSaveFolder = strSplitFolder[i] + @"\";
                        }
                        else
                        {
                            strSaveFolder = strSaveFolder + strSplitFolder[i] + @"\";
                        }
                        if (System.IO.Directory.Exists(strSaveFolder) == false)
                        {

                            System.IO.Directory.CreateDirectory(strSaveFolder);
                        }
                    }



                }


            }
            catch (Exception ex)
            {
                blnRet = false;
                throw ex;


            }

            return blnRet;
        }
        //===================================================================================
        //  End Function   'MfnCreateFolder
        //===================================================================================


        /*===================================================================================
        '   処 理 名    ：JRAVANデータフォルダ移動確認
        '   関 数 名    ：(MfnCheckCopyJRAVANDataFolder)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：JRAVANデータフォルダ移動確認
        '             ：フォルダ絡み保存する前にここに回す
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnCheckCopyJRAVANDataFolder()
        {
            bool ret = true;
            bool blnRet = true;
            string strMsg = "";

            try
            {
                string strSaveJRAVAN = Common.AppJRAVAN.JRA_VAN_DIRECTORY;

                //JRAVAN格納フォルダと、保存先JRAVAN格納フォルダの場所が変わった場合
                if (JRAVANFolderBf != JRAVANFolderAf)
                {
                    //初回起動で移動元が未設定の場合は移動しない
                    if ((OpenMode != ConfigSetWindow.OPEN_FIRST) || (JRAVANFolderBf != ""))
                    {
                        // Runs only when the data folder text changed. In first-run mode with no
                        // previous folder there is nothing to copy, while in normal mode the copy
                        // runs even if the previous folder text was empty.
                        Common.Wait.Messege = "変更先へのデータ移動中";

                        Common.ConFigSet.SourceFolder = JRAVANFolderBf;
                        Common.ConFigSet.DestFolder = JRAVANFolderAf;

                        // GfnCopyDirectory is passed to GsbWaitShow without arguments, after
                        // SourceFolder and DestFolder were set on the same Common.ConFigSet object
                        // just above.
                        blnRet = Common.GsbWaitShow(false, Common.ConFigSet.GfnCopyDirectory);

                        if (blnRet == false)
                        {
                            // A failed copy shows an error and returns false, so btnSave_Click
                            // stops before any setting is written.
                            strMsg = "変更先への移行に失敗したため" + "\n" + "保存できません。";
                            Common.LM.MsgBox(strMsg, MessageBoxImage.Error, MessageBoxButton.OK, "エラー");
                            return false;
                        }
                    }
                }



            }
            catch (Exception ex)
            {

                throw ex;
            }

            return ret;
        }
        //===================================================================================
        //  End Function   'MfnCheckCopyJRAVANDataFolder
        //===================================================================================

        /*===================================================================================
        '   処 理 名    ：各設定領域へデータ保存する
        '   関 数 名    ：(MfnSetConfigSetData)
        '   引    数    ：無し
        '   戻 り 値    ：無し
        '   処理説明    ：各設定領域へデータ保存する
        '===================================================================================
        '   変 更 日    ：
        '   変 更 理 由    ：
        '===================================================================================
        */
        private bool MfnSetConfigSetData()
        {
            // Each setting is written only if it differs from the baseline or the window is in
            // first-run mode. A failing setter sets ret to false, but the remaining settings are
            // still written. Example: in normal mode with only the image type changed, only
            // GfnSetConfigGazoKbn is called.
            bool ret = true;
            try
            {
                if ((GazouOutKbnBf != GazouOutKbnAf) || (OpenMode == ConfigSetWindow.OPEN_FIRST))
                {
                    if (!Common.AppUma.GfnSetConfigGazoKbn(GazouOutKbnAf))
                    {
                        ret = false;
                    }
                }

                if ((GazouFolderBf != GazouFolderAf) || (OpenMode == ConfigSetWindow.OPEN_FIRST))
                {
                    // The image folder is created if missing before its path is stored. Unlike the
                    // data folder, its contents are not checked.
                    if (System.IO.Directory.Exists(GazouFolderAf) == false)
                    {
                        this.MfnCreateFolder(GazouFolderAf);
                    }


                    if (!Common.AppUma.GfnSetConfigGazouFolder(GazouFolderAf))
                    {
                        ret = false;
                    }
                }

                if ((JRAVANFolderBf != JRAVANFolderAf) || (OpenMode == ConfigSetWindow.OPEN_FIRST))
                {
                    if (!Common.AppUma.GfnSetConfigJRAVANDataFolder(JRAVANFolderAf))
                    {
                        ret = false;
                    }
                }

                // Only first-run mode records the executable's file version, as its major, minor
                // and build parts.
                if (OpenMode == ConfigSetWindow.OPEN_FIRST)
                {
                    System.Diagnostics.FileVersionInfo f =
                            System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);

                    if (!Common.AppUma.GfnSetConfigDataVersionInfo(f.FileMajorPart, f.FileMinorPart, f.FileBuildPart))
                    {
                        ret = false;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return ret;
        }
        //===================================================================================
        //  End Function   'MfnSetConfigSetData
        //===================================================================================
    }
}
