namespace Friend.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder が ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Friend.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースの
        ///   現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///  と等しいローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap bigrotation2 {
            get {
                object obj = ResourceManager.GetObject("bigrotation2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///  A と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPA_01 {
            get {
                return ResourceManager.GetString("FTPA_01", resourceCulture);
            }
        }
        
        /// <summary>
        ///  FTPA_02 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPA_02 {
            get {
                return ResourceManager.GetString("FTPA_02", resourceCulture);
            }
        }
        
        /// <summary>
        ///  FTPA_03 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPA_03 {
            get {
                return ResourceManager.GetString("FTPA_03", resourceCulture);
            }
        }
        
        /// <summary>
        ///  FTPP_01 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPP_01 {
            get {
                return ResourceManager.GetString("FTPP_01", resourceCulture);
            }
        }
        
        /// <summary>
        ///  FTPP_02 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPP_02 {
            get {
                return ResourceManager.GetString("FTPP_02", resourceCulture);
            }
        }
        
        /// <summary>
        ///  FTPP_03 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string FTPP_03 {
            get {
                return ResourceManager.GetString("FTPP_03", resourceCulture);
            }
        }
        
        /// <summary>
        ///  C:\トレセン\Program Files\データ管理\JVData.mdb と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string MDBp {
            get {
                return ResourceManager.GetString("MDBp", resourceCulture);
            }
        }
        
        /// <summary>
        ///  PbKey と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string PbKey {
            get {
                return ResourceManager.GetString("PbKey", resourceCulture);
            }
        }
        
        /// <summary>
        ///  PvK と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string PvK {
            get {
                return ResourceManager.GetString("PvK", resourceCulture);
            }
        }
        
        /// <summary>
        ///  ワールド（日付単位） と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string Site0_Title {
            get {
                return ResourceManager.GetString("Site0_Title", resourceCulture);
            }
        }
        
        internal static string SOFT_Sid {
            get {
                return ResourceManager.GetString("SOFT_Sid", resourceCulture);
            }
        }
        
        /// <summary>
        ///  と等しいローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap Tree {
            get {
                object obj = ResourceManager.GetObject("Tree", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///  URL_U_01 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL_U_01 {
            get {
                return ResourceManager.GetString("URL_U_01", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL_U_02 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL_U_02 {
            get {
                return ResourceManager.GetString("URL_U_02", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL_U_03 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL_U_03 {
            get {
                return ResourceManager.GetString("URL_U_03", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL_ZERO と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL_ZERO {
            get {
                return ResourceManager.GetString("URL_ZERO", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL0_01 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL0_01 {
            get {
                return ResourceManager.GetString("URL0_01", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL0_02 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL0_02 {
            get {
                return ResourceManager.GetString("URL0_02", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL0_03 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL0_03 {
            get {
                return ResourceManager.GetString("URL0_03", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL2_01 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL2_01 {
            get {
                return ResourceManager.GetString("URL2_01", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL2_02 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL2_02 {
            get {
                return ResourceManager.GetString("URL2_02", resourceCulture);
            }
        }
        
        /// <summary>
        ///  URL2_03 と等しいローカライズされた文字列を検索します。
        /// </summary>
        internal static string URL2_03 {
            get {
                return ResourceManager.GetString("URL2_03", resourceCulture);
            }
        }
        
        /// <summary>
        ///  と等しいローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Bitmap wait {
            get {
                object obj = ResourceManager.GetObject("wait", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
