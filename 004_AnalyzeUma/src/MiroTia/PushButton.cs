/*
 * Defines a WPF button that holds a pushed flag, an image and a text vertical alignment as
 * dependency properties, so a style can bind to them; the menu and favorites panels set Pushed on
 * the last button used.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;

namespace MiroTia
{
    //押下状態を記憶するボタン
    public class PushButton : System.Windows.Controls.Button
    {
        //既定スタイル（押下状態・画像・文字位置を描く）
        static PushButton()
        {
            // Makes WPF look up a default style keyed by this type instead of using Button's.
            DefaultStyleKeyProperty.OverrideMetadata(typeof(MiroTia.PushButton), new FrameworkPropertyMetadata(typeof(MiroTia.PushButton)));
        }

        //ボタンの押下フラグ
        public static DependencyProperty PushedProperty =
            DependencyProperty.Register("Pushed", typeof(bool), typeof(MiroTia.PushButton));

        //ボタン画像
        private static DependencyProperty ImgSourceProperty =
           DependencyProperty.Register("ImgSource", typeof(BitmapImage), typeof(MiroTia.PushButton));

        //尻切れ防止垂位置合わせ
        public static DependencyProperty TextVerticalAlignmentProperty =
            DependencyProperty.Register("TextVerticalAlignment", typeof(VerticalAlignment)
                , typeof(MiroTia.PushButton), new PropertyMetadata(VerticalAlignment.Center));

        //押下フラグ
        public bool Pushed
        {
            get { return (bool)GetValue(PushedProperty); }
            set { SetValue(PushedProperty, value); }
        }

        public BitmapImage ImgSource
        {
            get { return (BitmapImage)GetValue(ImgSourceProperty); }
            set { SetValue(ImgSourceProperty, value); }
        }

        //垂直位置合わせ
        public System.Windows.VerticalAlignment TextVerticalAlignment
        {
            // Defaults to Center through the registered metadata; FavoriteWindow switches it to
            // Top for labels taller than the button.
            get { return (System.Windows.VerticalAlignment)GetValue(TextVerticalAlignmentProperty); }
            set { SetValue(TextVerticalAlignmentProperty, value); }
        }
    }
}
