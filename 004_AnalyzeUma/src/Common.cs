using System;
using System.Collections.Generic;
using System.Data;
using System.Threading;
using System.Windows;
using AMSMessage;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    //システム用ログ出力処理
    public class AnalyzeUmuLogMessage
    {
        //ログ出力
        private GalnoLio.GalnoLio OutPutLog = new GalnoLio.GalnoLio();

        //表示用オブジェクト
        //（WPFの型はプロパティのみが持つ：ログだけの処理はWPFなしで動く）
        private object UmaMsgWindow;
        private MsgWindow UmaMsg
        {
            get
            {
                if (UmaMsgWindow == null) UmaMsgWindow = new MsgWindow();
                return (MsgWindow)UmaMsgWindow;
            }
        }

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

    //Enum定義の日本語名
    [AttributeUsage(AttributeTargets.Field)]
    public class EnumDisplayNameAttribute : Attribute
    {
        public string Name { get; private set; }

        public EnumDisplayNameAttribute(string name)
        {
            Name = name;
        }
    }

    //分析ＵＭＡ共通（共有オブジェクト・フラグ・共通処理）
    public static class Common
    {
        #region 定数
        public const string APP_NAME = "AnalyzeUma";
        //JVデータベースを作成したアプリ名（010が作成時に書き込む名前）
        public const string JRAVAN_NAME = JvLinkConnect.clsDbCreate.SYSTEM_NAME;
        public const string SYSTEM_ERR_MESSAGE1 = "システムエラーが発生しました。プログラムを終了します。";
        public const string SYSTEM_ERR_MESSAGE2 = "環境設定でエラーが発生しました。プログラムを終了します。";
        //印刷ページ数の警告を出すページ数
        public const int PRINT_WARNING_PAGE_DEFAULT = 10;
        #endregion

        #region 共有オブジェクト
        public static AnalyzeUmuLogMessage LM;
        public static AnalyzeUmaAppDb AppUma;
        public static AnalyzeUmaJRAVAN AppJRAVAN;
        public static AnalyzeUmaConfigSet ConFigSet;
        public static AnalyzeUmaVersionUp AppVerUp;
        public static AmsPrint.AmsPrint APrint;

        //ウィンドウ（型はプロパティのみが持つ：画面を使わない処理はWPFなしで動く）
        private static object _Menu, _Favorite, _Operation, _Search, _Answer, _Map, _Wait;
        public static MenuWindow Menu { get { return (MenuWindow)_Menu; } set { _Menu = value; } }
        public static FavoriteWindow Favorite { get { return (FavoriteWindow)_Favorite; } set { _Favorite = value; } }
        public static OperationWindow Operation { get { return (OperationWindow)_Operation; } set { _Operation = value; } }
        public static SearchWindow Search { get { return (SearchWindow)_Search; } set { _Search = value; } }
        public static AnswerWindow Answer { get { return (AnswerWindow)_Answer; } set { _Answer = value; } }
        public static MapWindow Map { get { return (MapWindow)_Map; } set { _Map = value; } }
        //処理中画面（最初に使う時に作成）
        public static WaitWindow Wait
        {
            get
            {
                if (_Wait == null) _Wait = new WaitWindow();
                return (WaitWindow)_Wait;
            }
            set { _Wait = value; }
        }
        #endregion

        #region フラグ
        public static bool AppClose = false;
        public static bool SplashWindowOpenFlg = false;
        public static bool StartProcessing = false;
        public static bool StartProseccEndFlg = false;
        public static bool WaitWindowOpenFlg = false;
        public static bool SplashWindowVisibilityFlg = false;
        public static bool DBConverMsgFlg = false;
        public static bool SplashWindowForceCloseFlg = false;
        #endregion

        #region 出力設定
        public static AmsPrint.AmsPrint.PRINT_MODE GazouOutKbn = AmsPrint.AmsPrint.PRINT_MODE.PRINTER;
        public static string GazouOutFolder = "";
        //表示倍率（％）
        public static int ScreenFactor = 100;
        public static string[] OutputFilePaths = null;
        public static bool OutputFileOtherCreate = false;
        #endregion

        //二重起動防止
        private static Mutex _StartMutex = null;

        #region 型
        public delegate bool waitProcFunc();

        //メニュー区分（アプリDBの検索条件区分 "0","1","2"）
        public enum MenuKbn
        {
            Normal = 0,
            Favorite = 1,
            Operation = 2,
        }

        //検索条件ID
        public enum SearchConditions
        {
            AnalyzeContent = 0,
            AnalyzeTarget = 1,
            DateFrom = 2,
            DateTo = 3,
            RaceKey = 4,
            TargetHorse = 5,
            TargetJockey = 6,
            TargetTrainer = 7,
            AnalyzeItem1 = 8,
            AnalyzeItem2 = 9,
            Keibajo = 10,
            AnalyzeResult = 11,
        }

        //分析内容
        public enum AnalyzeContent
        {
            [EnumDisplayName("レース別競走馬情報")] RaceSelectInfo = 0,
            [EnumDisplayName("レース分析")] RaceAnalyze = 1,
            [EnumDisplayName("レース回収率")] RaceRecoveryRate = 2,
            [EnumDisplayName("単勝オッズ別成績")] KeibajoOdds = 3,
            [EnumDisplayName("枠順別成績")] KeibajoWakujun = 4,
            [EnumDisplayName("馬券別配当")] KeibajoBakenHaito = 5,
            [EnumDisplayName("人気別成績")] KeibajoNinki = 6,
            [EnumDisplayName("脚質別成績")] KeibajoKyakushitsu = 7,
            [EnumDisplayName("回収率ランキング")] RecoveryRateRanking = 8,
            [EnumDisplayName("項目別実績一覧")] ItemPerformanceList = 9,
        }

        //分析内容（全体）
        public enum AnalyzeContentAll
        {
            [EnumDisplayName("単勝オッズ別成績")] KeibajoOdds = AnalyzeContent.KeibajoOdds,
            [EnumDisplayName("枠順別成績")] KeibajoWakujun = AnalyzeContent.KeibajoWakujun,
            [EnumDisplayName("馬券別配当")] KeibajoBakenHaito = AnalyzeContent.KeibajoBakenHaito,
            [EnumDisplayName("人気別成績")] KeibajoNinki = AnalyzeContent.KeibajoNinki,
            [EnumDisplayName("脚質別成績")] KeibajoKyakushitsu = AnalyzeContent.KeibajoKyakushitsu,
            [EnumDisplayName("回収率ランキング")] RecoveryRateRanking = AnalyzeContent.RecoveryRateRanking,
        }

        //分析内容（レース）
        public enum AnalyzeContentRace
        {
            [EnumDisplayName("レース別競走馬情報")] RaceSelectInfo = AnalyzeContent.RaceSelectInfo,
            [EnumDisplayName("レース分析")] RaceAnalyze = AnalyzeContent.RaceAnalyze,
            [EnumDisplayName("レース回収率")] RaceRecoveryRate = AnalyzeContent.RaceRecoveryRate,
        }

        //分析内容（特定）
        public enum AnalyzeContentSelectOne
        {
            [EnumDisplayName("項目別実績一覧")] ItemPerformanceList = AnalyzeContent.ItemPerformanceList,
        }

        //分析内容（マップ）
        public enum AnalyzeContentMap
        {
            [EnumDisplayName("単勝オッズ別成績")] KeibajoOdds = AnalyzeContent.KeibajoOdds,
            [EnumDisplayName("枠順別成績")] KeibajoWakujun = AnalyzeContent.KeibajoWakujun,
            [EnumDisplayName("馬券別配当")] KeibajoBakenHaito = AnalyzeContent.KeibajoBakenHaito,
            [EnumDisplayName("人気別成績")] KeibajoNinki = AnalyzeContent.KeibajoNinki,
            [EnumDisplayName("脚質別成績")] KeibajoKyakushitsu = AnalyzeContent.KeibajoKyakushitsu,
        }

        //分析範囲
        public enum AnalyzeRange
        {
            [EnumDisplayName("期間指定")] Period = 0,
        }

        //分析対象
        public enum AnalyzeTarget
        {
            [EnumDisplayName("競走馬")] Racehorse = 0,
            [EnumDisplayName("騎手")] Jockey = 1,
            [EnumDisplayName("調教師")] Trainer = 2,
        }

        //分析項目
        public enum AnalyzeItem
        {
            [EnumDisplayName("競馬場別")] RaceCourse = 0,
            [EnumDisplayName("距離別")] Distance = 1,
            [EnumDisplayName("トラック別")] Truck = 2,
            [EnumDisplayName("天候別")] Weather = 3,
            [EnumDisplayName("馬番別")] HorseNumber = 4,
            [EnumDisplayName("月別")] Monthly = 5,
            [EnumDisplayName("馬場状態別")] BabaState = 6,
        }

        //分析結果（0-12：成績、90-97：回収率）
        public enum AnalyzeResult
        {
            [EnumDisplayName("着度数")] ArrivalFrequency = 0,
            [EnumDisplayName("勝率")] WinRate = 1,
            [EnumDisplayName("連対率")] LinkageRate = 2,
            [EnumDisplayName("複勝率")] DoubleWinRate = 3,
            [EnumDisplayName("勝率・連対率・複勝率")] WinLinkDoubleRate = 4,
            [EnumDisplayName("平均着順")] AveArrivalOrder = 5,
            [EnumDisplayName("最速タイム")] FastTime = 6,
            [EnumDisplayName("平均タイム")] AveTime = 7,
            [EnumDisplayName("獲得賞金")] PrizeMoney = 8,
            [EnumDisplayName("平均人気")] AvePopularity = 9,
            [EnumDisplayName("最高オッズ")] MaxOdds = 10,
            [EnumDisplayName("最低オッズ")] MinOdds = 11,
            [EnumDisplayName("平均オッズ")] AveOdds = 12,
            [EnumDisplayName("単勝回収率")] RecWin = 90,
            [EnumDisplayName("複勝回収率")] RecDouble = 91,
            [EnumDisplayName("枠連回収率")] RecWakuren = 92,
            [EnumDisplayName("馬連回収率")] RecUmaren = 93,
            [EnumDisplayName("ワイド回収率")] RecWide = 94,
            [EnumDisplayName("馬単回収率")] RecUmatan = 95,
            [EnumDisplayName("３連複回収率")] RecSanrenpuku = 96,
            [EnumDisplayName("３連単回収率")] RecSanrentan = 97,
        }

        //分析対象（競馬場）
        public enum AnalyzeTargetRaceCourse
        {
            WinOdds = 0,
            Popular = 1,
            FrameOrder = 2,
            FootQuality = 3,
            BettingTicket = 4,
        }

        //横位置
        public enum HAlign
        {
            LEFT = 0,
            RIGHT = 1,
        }

        //抹消区分（マスタのDelKubun "0"：現役、"1"：引退）
        public enum DelKubun
        {
            ActiveDuty = 0,
            Retire = 1,
        }

        //券種（馬券別配当の集計表・行の位置 0～7）
        public enum BetTicketShikibetsu
        {
            Tansyo = 0,
            Fukusyo = 1,
            Wakuren = 2,
            Umaren = 3,
            Wide = 4,
            Umatan = 5,
            Sanrenpuku = 6,
            Sanrentan = 7,
        }

        //回収率ランキングの対象（馬・騎手・調教師）
        public struct RaceRecoveryRankingMainData
        {
            public string Code;
            public string Name;
            public string DelKubun;
        }

        //検索条件（お気に入り・操作履歴）
        public class FO_Parameter
        {
            public MenuKbn FO_KeyKbn = MenuKbn.Normal;
            public string FO_KeyNo = "";
            public Dictionary<int, string> FO_SearchConditions = new Dictionary<int, string>();

            public void Clear()
            {
                FO_KeyKbn = MenuKbn.Normal;
                FO_KeyNo = "";
                FO_SearchConditions.Clear();
            }
        }
        #endregion

        #region 起動・終了
        //初期化（共有オブジェクトの作成）
        public static void GsbAnalyzeUmaInit()
        {
            LM = new AnalyzeUmuLogMessage();
            MsgWindow.ExceptionMessage = LM.ExceptionMessage;
            AppUma = new AnalyzeUmaAppDb();
            AppJRAVAN = new AnalyzeUmaJRAVAN();
            ConFigSet = new AnalyzeUmaConfigSet();
            AppVerUp = new AnalyzeUmaVersionUp();
            APrint = new AmsPrint.AmsPrint();
            ScreenFactor = (int)Math.Round(GetScreenFactor().Width * 100);
        }

        //終了処理（画面を閉じて二重起動防止を解除）
        public static void GsbAnalyzeUmaClose()
        {
            AppClose = true;
            MsgWindow.AppClose = true;
            foreach (Window win in new Window[] { Menu, Favorite, Operation, Search, Answer, Map, (WaitWindow)_Wait })
            {
                if (win != null) win.Close();
            }
            if (_StartMutex != null)
            {
                _StartMutex.ReleaseMutex();
                _StartMutex.Close();
                _StartMutex = null;
            }
        }

        //二重起動チェック（起動済みならFalse）
        public static bool ExeStartCheck()
        {
            bool createdNew;
            _StartMutex = new Mutex(true, APP_NAME, out createdNew);
            if (!createdNew)
            {
                _StartMutex.Close();
                _StartMutex = null;
                LM.MsgBox("分析ＵＭＡは既に起動しています。", MessageBoxImage.Information, MessageBoxButton.OK, "情報");
                return false;
            }
            return true;
        }

        //起動モード（デバッグビルドは例外を画面にも表示）
        public static void DebugReleaseModeExecuteChange()
        {
#if DEBUG
            LM.ExceptionMessageShow = true;
#else
            LM.ExceptionMessageShow = false;
#endif
        }

        //起動時パラメータ（/debug：例外を画面にも表示）
        public static void GetCommanLine(string[] args)
        {
            foreach (string arg in args)
            {
                if (arg.Trim().ToLower() == "/debug") LM.ExceptionMessageShow = true;
            }
        }
        #endregion

        #region スプラッシュ画面（JvLinkConnect.clsJvCommonのイベント）
        public static void SplashWindowHide()
        {
            SplashWindowVisibilityFlg = true;
        }

        public static void SplashWindowDisplay()
        {
            SplashWindowVisibilityFlg = false;
        }

        public static void SplashWindowForceClose()
        {
            SplashWindowForceCloseFlg = true;
        }
        #endregion

        #region 画面共通
        //表示時に作業領域内へ収める
        public static void WindowLoadedEventHandler(Window win)
        {
            win.Loaded += (sender, e) =>
            {
                Rect area = SystemParameters.WorkArea;
                if (win.Left + win.ActualWidth > area.Right) win.Left = Math.Max(area.Left, area.Right - win.ActualWidth);
                if (win.Top + win.ActualHeight > area.Bottom) win.Top = Math.Max(area.Top, area.Bottom - win.ActualHeight);
            };
        }

        //ウィンドウ作成時にアイコンを設定
        public static void WindowSourceInitializedEventHandler(Window win)
        {
            win.SourceInitialized += (sender, e) =>
            {
                System.Drawing.Icon icon = Properties.Resources.AnalyzeUma;
                win.Icon = System.Windows.Interop.Imaging.CreateBitmapSourceFromHIcon(icon.Handle, Int32Rect.Empty,
                    System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions());
            };
        }

        //画面の拡大率（96dpiを1とする）
        public static System.Drawing.SizeF GetScreenFactor()
        {
            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromHwnd(IntPtr.Zero))
            {
                return new System.Drawing.SizeF(g.DpiX / 96f, g.DpiY / 96f);
            }
        }

        //ボタン横に開く画面が作業領域からはみ出す場合は位置を戻す
        public static void GetDispPosition(Window win, FrameworkElement button, ref Point point)
        {
            Rect area = SystemParameters.WorkArea;
            if (point.X + win.Width > area.Right) point.X = Math.Max(area.Left, point.X - button.ActualWidth - win.Width);
            if (point.Y + win.Height > area.Bottom) point.Y = Math.Max(area.Top, area.Bottom - win.Height);
        }

        //分析画面の表示（分析内容コード、お気に入りキー、操作履歴キーのいずれか）
        public static void GsbSearchShow(string searchCode, string favoriteKeyNo = "", string operationKeyNo = "")
        {
            if (Search == null) Search = new SearchWindow();
            Search.MenuKbn = operationKeyNo != "" ? MenuKbn.Operation : (favoriteKeyNo != "" ? MenuKbn.Favorite : MenuKbn.Normal);
            Search.AnalyzeContent = searchCode;
            Search.FavoriteKeyNo = favoriteKeyNo;
            Search.OperationKeyNo = operationKeyNo;
            Search.SetWindowShowPoint();
            Search.RefreshOrder();
            Search.Activate();
        }

        //地図から分析画面の表示
        public static void GsbMapSearchShow()
        {
            if (Map == null) Map = new MapWindow();
            Map.SetWindowShowPoint();
            Map.Show();
            Map.Activate();
        }

        //処理中画面を表示して処理を実行（キャンセルは Wait.CancelFlag で処理側が確認）
        public static bool GsbWaitShow(bool cancelUse, waitProcFunc waitProc)
        {
            bool result = false;
            Exception procException = null;

            Wait.CancelUse = cancelUse;
            Wait.CancelFlag = false;
            WaitWindowOpenFlg = true;

            Thread procThread = new Thread(() =>
            {
                try
                {
                    result = waitProc();
                }
                catch (Exception ex)
                {
                    procException = ex;
                }
                finally
                {
                    WaitWindowOpenFlg = false;
                }
            });
            procThread.SetApartmentState(ApartmentState.STA);
            procThread.Start();
            Wait.ShowWaitDialog();
            procThread.Join();

            if (procException != null) throw procException;
            return result;
        }

        //処理中画面を閉じる
        public static void GsbWaitClose()
        {
            WaitWindowOpenFlg = false;
            if (_Wait != null && Wait.IsVisible) Wait.Hide();
        }

        //画像出力先フォルダを開く
        public static void OutputFolderOpen()
        {
            if (GazouOutKbn == AmsPrint.AmsPrint.PRINT_MODE.PRINTER) return;
            if (GazouOutFolder.Trim() == "" || !System.IO.Directory.Exists(GazouOutFolder)) return;
            System.Diagnostics.Process.Start(GazouOutFolder);
        }
        #endregion

        #region 変換
        public static string CStrEx(object value, bool trim = false)
        {
            if (value == null || value == DBNull.Value) return "";
            string str = value.ToString();
            return trim ? str.Trim() : str;
        }

        public static int CIntEx(object value)
        {
            int intValue;
            return int.TryParse(CStrEx(value, true), out intValue) ? intValue : 0;
        }

        //"yyyy/MM/dd" または "yyyyMMdd" を日付に（不正は最小値）
        public static DateTime DateSerialEx(string value)
        {
            DateTime date;
            string str = CStrEx(value, true);
            if (DateTime.TryParseExact(str, new string[] { "yyyy/MM/dd", "yyyy/M/d", "yyyyMMdd" },
                System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out date))
            {
                return date;
            }
            return DateTime.MinValue;
        }

        //月の差（toの月 - fromの月）
        public static int MonthDiff(DateTime fromDate, DateTime toDate)
        {
            return (toDate.Year - fromDate.Year) * 12 + toDate.Month - fromDate.Month;
        }

        //デバッグ出力
        public static void ConsoleWrite(string value)
        {
            System.Diagnostics.Debug.Write(value);
        }

        //Shift_JISのバイト列（AMSDatabase）
        public static byte[] Str2Byte(string value)
        {
            object str = value;
            return AMSDatabase.AMSDatabase.Str2Byte(ref str);
        }

        //Shift_JISのバイト数で詰める（AMSDatabase）
        public static string GfnPaddingInBytes(string value, long length)
        {
            return AMSDatabase.AMSDatabase.GfnPaddingInBytes(value, length);
        }
        #endregion

        #region レース
        //レース名（短縮：トラック・距離、通常：日付・競馬場・レース番号を付ける）
        public static string CreateRaceName(JVData_Struct.JV_RA_RACE race, bool shortName)
        {
            string course = UmaJVData.JVData_CodeInf.GfnGetName_Track(race.TrackCD) + CIntEx(race.Kyori).ToString() + "m";
            if (shortName) return course;
            return race.id.Year + "/" + race.id.MonthDay.Substring(0, 2) + "/" + race.id.MonthDay.Substring(2, 2) + " " +
                   UmaJVData.JVData_CodeInf.GfnGetName_Keibajo(race.id.JyoCD) + " " + CIntEx(race.id.RaceNum).ToString() + "R " + course;
        }

        //レースキー（年・月日・場・回・日目・レース番号）
        public static string CreateRaceKey(JVData_Struct.JV_RA_RACE race)
        {
            return race.id.Year + race.id.MonthDay + race.id.JyoCD + race.id.Kaiji + race.id.Nichiji + race.id.RaceNum;
        }
        #endregion

        #region 名称
        private static string GetEnumName<T>(object code) where T : struct
        {
            string str = CStrEx(code, true);
            if (str == "" || !Enum.IsDefined(typeof(T), CIntEx(str))) return "";
            return ((T)Enum.ToObject(typeof(T), CIntEx(str))).GetEnumDisplayName();
        }

        public static string GetAnalyzeContentName(object code) { return GetEnumName<AnalyzeContent>(code); }
        public static string GetAnalyzeContentAllName(object code) { return GetEnumName<AnalyzeContentAll>(code); }
        public static string GetAnalyzeContentRaceName(object code) { return GetEnumName<AnalyzeContentRace>(code); }
        public static string GetAnalyzeContentSelectOneName(object code) { return GetEnumName<AnalyzeContentSelectOne>(code); }
        public static string GetAnalyzeContentMapName(object code) { return GetEnumName<AnalyzeContentMap>(code); }
        public static string GetAnalyzeRangeName(object code) { return GetEnumName<AnalyzeRange>(code); }
        public static string GetAnalyzeTargetName(object code) { return GetEnumName<AnalyzeTarget>(code); }
        public static string GetAnalyzeItemName(object code) { return GetEnumName<AnalyzeItem>(code); }
        public static string GetAnalyzeResultName(object code) { return GetEnumName<AnalyzeResult>(code); }
        #endregion

        #region 印刷
        //一覧表の印刷（タイトル項目と一覧データをレイアウトで出力）
        public static bool PrintoutList(AnalyzeContent content, string documentName, Dictionary<string, string> titles,
                                        DataTable listData, out bool cancelFlag, HAlign align)
        {
            bool ret = false;
            byte[] format = null;
            cancelFlag = false;

            switch (content)
            {
                case AnalyzeContent.RaceAnalyze:
                    format = Properties.Resources.AnalyzeRace;
                    break;
            }

            //レイアウト（1行目：ページ情報、以降：項目情報）
            string[] lines = System.Text.Encoding.GetEncoding("shift_jis").GetString(format).Split(new string[] { "\r" }, StringSplitOptions.None);
            List<string> itemInfo = new List<string>();
            for (int i = 1; i < lines.Length; i++)
            {
                if (lines[i].Trim('\n') != "") itemInfo.Add(lines[i].Trim('\n'));
            }

            //タイトル項目
            DataTable titleData = new DataTable();
            titleData.Columns.Add("ItemName", typeof(string));
            titleData.Columns.Add("Value", typeof(string));
            foreach (KeyValuePair<string, string> title in titles)
            {
                titleData.Rows.Add(title.Key, title.Value);
            }

            //列見出し・横位置
            DataTable colHeader = new DataTable();
            colHeader.Columns.Add("Value", typeof(string));
            DataTable hAlign = new DataTable();
            hAlign.Columns.Add("Value", typeof(int));
            foreach (DataColumn col in listData.Columns)
            {
                colHeader.Rows.Add(col.ColumnName);
                hAlign.Rows.Add(col.Ordinal == 0 ? (int)HAlign.LEFT : (int)align);
            }

            APrint.DocumentName = documentName;
            APrint.PrintData = titleData;
            APrint.PrintListData = listData;
            APrint.ColHeaderData = colHeader;
            APrint.HorizontalAlignData = hAlign;
            APrint.PrintMode = GazouOutKbn;
            APrint.PrintFormatPageInfo = lines[0].Trim('\n');
            APrint.PrintFormatItemInfo = itemInfo.ToArray();
            APrint.SaveDirectoryName = GazouOutFolder;
            APrint.WarningPageCheck = true;
            APrint.WarningPageCnt = PRINT_WARNING_PAGE_DEFAULT;
            APrint.ScreenFactor = ScreenFactor;
            OutputFilePaths = APrint.PrintOut();

            switch (APrint.ErrCode)
            {
                case AmsPrint.AmsPrint.ERR_STATUS.NO_ERR:
                    ret = true;
                    OutputFileOtherCreate = APrint.OtherFileCreate;
                    break;
                case AmsPrint.AmsPrint.ERR_STATUS.CANCEL:
                    cancelFlag = true;
                    break;
                default:
                    LM.ErrLog(APrint.Exception == null ? APrint.ErrMessage : APrint.Exception.ToString());
                    break;
            }
            return ret;
        }
        #endregion
    }
}
