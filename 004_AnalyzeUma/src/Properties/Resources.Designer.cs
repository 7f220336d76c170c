namespace AnalyzeUma.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   このクラスで使用されるキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("AnalyzeUma.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   このリソース クラスを使用して、すべての検索リソースに対する現在のスレッドの CurrentUICulture
        ///   プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static byte[] AnalyzeItemResultList {
            get {
                object obj = ResourceManager.GetObject("AnalyzeItemResultList", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] AnalyzeRace {
            get {
                object obj = ResourceManager.GetObject("AnalyzeRace", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] AnalyzeRaceBettingTicket {
            get {
                object obj = ResourceManager.GetObject("AnalyzeRaceBettingTicket", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] AnalyzeRaceCourseFrameOrder {
            get {
                object obj = ResourceManager.GetObject("AnalyzeRaceCourseFrameOrder", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static System.Drawing.Icon AnalyzeUma {
            get {
                object obj = ResourceManager.GetObject("AnalyzeUma", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        public static System.Drawing.Bitmap AnalyzeUma_Logo {
            get {
                object obj = ResourceManager.GetObject("AnalyzeUma_Logo", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static string MapImage01 {
            get {
                return ResourceManager.GetString("MapImage01", resourceCulture);
            }
        }
        
        public static byte[] Muchi {
            get {
                object obj = ResourceManager.GetObject("Muchi", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] RaceHorseInfo {
            get {
                object obj = ResourceManager.GetObject("RaceHorseInfo", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] RaceRecoveryRanking {
            get {
                object obj = ResourceManager.GetObject("RaceRecoveryRanking", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        public static byte[] RaceRecoveryRate {
            get {
                object obj = ResourceManager.GetObject("RaceRecoveryRate", resourceCulture);
                return ((byte[])(obj));
            }
        }
    }
}
