/*
 * Shows the program's assembly version and the installed JV-Link version in a small window the
 * user can drag by its title area. The constructor fills both labels. Mouse-down on the title
 * starts a drag, mouse-move shifts the window, and mouse-up ends the drag. Any exception in the
 * constructor is rethrown to whoever creates the window.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Reflection;

namespace AnalyzeUma
{
    /// <summary>
    /// VersionWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class VersionWindow : Window
    {
        //ウィンドウの移動状態フラグ
        private bool moveWindowFlag;
        //ウィンドウの座標
        private Point pointMouse = new Point(-1,-1);
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public VersionWindow()
        {
            try
            {
                InitializeComponent();
                VersionLabel.Content = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                // A JV-Link form is created only to read JvLinkVersion, and is closed right after.
                // The first two characters become the major number, and the third and fourth
                // become one digit each. Parsing drops leading zeros, so a value such as "0451"
                // becomes "4.5.1". A string shorter than four characters makes Substring throw,
                // and the catch rethrows it.
                JvLinkConnect.frmJvLinkSokuhouDll jvLinkForm = new JvLinkConnect.frmJvLinkSokuhouDll();
                JVVersionLabel.Text = int.Parse(jvLinkForm.JvLinkVersion.Substring(0, 2)).ToString() + "." +
                                      int.Parse(jvLinkForm.JvLinkVersion.Substring(2, 1)).ToString() + "." +
                                      int.Parse(jvLinkForm.JvLinkVersion.Substring(3, 1)).ToString();
                jvLinkForm.Close();
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        //クローズボタン押下時
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.Close();
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        //ウィンドウの移動処理（マウスボタンを離したとき）
        private void Window_MouseUp(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // Ends the drag started in Title_MouseDown. This handler is on the whole window,
                // so releasing anywhere over it stops moving.
                this.moveWindowFlag = false;
            }
            catch (Exception er)
            {
                Common.LM.ExceptionMessage(er);
            }
        }
        //ウィンドウの移動処理（マウスボタンを押したとき）
        private void Title_MouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.LeftButton == MouseButtonState.Pressed)
                {
                    // The grab point is stored relative to the window. Window_MouseMove does not
                    // update it, because the window moves with the cursor and the relative
                    // position returns to the grab point. Pressing at (50,10) and moving to
                    // (60,14) moves the window 10 right and 4 down.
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
        //ウィンドウの移動処理（マウスを動かしたとき）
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
    }
}
