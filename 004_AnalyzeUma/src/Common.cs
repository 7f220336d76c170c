using System;
using System.Windows;

namespace AnalyzeUma
{
    //システム用ログ出力処理
    public class AnalyzeUmuLogMessage
    {
        //ログ出力
        private GalnoLio.GalnoLio OutPutLog = new GalnoLio.GalnoLio();

        //表示用オブジェクト
        private MsgWindow UmaMsg = new MsgWindow();

        //エラー表示のオンオフ
        public bool ExceptionMessageShow;

        //エラーログ
        public void ExceptionMessage(Exception ex)
        {
            try
            {
                //エラーログを出力する
                try
                {
                    ErrLog(ex.ToString());
                }
                catch { }

                //フラグによりメッセージ表示
                if (ExceptionMessageShow)
                {
                    //メッセージボックスの内容設定
                    UmaMsg.MsgTitle = "エラー";
                    UmaMsg.MsgNaiyou = ex.ToString();
                    UmaMsg.MsgIcon = MessageBoxImage.Error;
                    UmaMsg.MsgButton = MessageBoxButton.OK;

                    //メッセージボックス初期化
                    UmaMsg.MsgInit();

                    //メッセージボックス表示
                    UmaMsg.ShowDialog();
                }
            }
            catch { }
        }

        //エラーログ
        public void ErrLog(string Description)
        {
            try
            {
                OutPutLog.GsbErr(Description);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //デバッグログ
        public void DebugLog(string Description)
        {
            try
            {
                OutPutLog.GsbDebug(Description);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //情報ログ
        public void InfoLog(string Description)
        {
            try
            {
                OutPutLog.GsbInfo(Description);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //警告ログ
        public void WarningLog(string Description)
        {
            try
            {
                OutPutLog.GsbWarn(Description);
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //ローカルログ削除
        public void FileDelete()
        {
            try
            {
                OutPutLog.sbDelLogFile();
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //メッセージ表示
        public void MsgBox(string MsgString, MessageBoxImage MsgIcon, MessageBoxButton MsgButton, string MsgTitle = "情報")
        {
            try
            {
                //メッセージボックスの内容設定
                UmaMsg.MsgTitle = MsgTitle;
                UmaMsg.MsgNaiyou = MsgString;
                UmaMsg.MsgIcon = MsgIcon;
                UmaMsg.MsgButton = MsgButton;

                //メッセージボックス初期化
                UmaMsg.MsgInit();

                //メッセージボックス表示
                UmaMsg.ShowDialog();
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        //メッセージ表示(DialogResult)
        public MessageBoxResult MsgBoxResult(string MsgString, MessageBoxImage MsgIcon, MessageBoxButton MsgButton, string MsgTitle = "確認")
        {
            MessageBoxResult MsgBoxResult = MessageBoxResult.None;
            try
            {
                //メッセージボックスの内容設定
                UmaMsg.MsgTitle = MsgTitle;
                UmaMsg.MsgNaiyou = MsgString;
                UmaMsg.MsgIcon = MsgIcon;
                UmaMsg.MsgButton = MsgButton;

                //メッセージボックス初期化
                UmaMsg.MsgInit();

                //メッセージボックス表示
                UmaMsg.ShowDialog();
                MsgBoxResult = UmaMsg.MsgResult;
            }
            catch (Exception e)
            {
                throw e;
            }

            return MsgBoxResult;
        }
    }

    //Enum拡張
    public static class EnumExtension

    {
        //Enum定義の日本語参照を返す
        public static string GetEnumDisplayName<T>(this T enumValue)
        {
            try
            {
                System.Reflection.FieldInfo fi = typeof(T).GetField(enumValue.ToString());
                Type type = typeof(EnumDisplayNameAttribute);
                Attribute attr = Attribute.GetCustomAttribute(fi, type);
                return (attr as EnumDisplayNameAttribute).Name;
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }
}
