namespace SHARP.Advance.Win.UserInterface.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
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
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("SHARP.Advance.Win.UserInterface.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースの現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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
        ///   Table names from which site data is deleted, one per line.
        /// </summary>
        internal static string DELETE_TABLE_NAME {
            get {
                return ResourceManager.GetString("DELETE_TABLE_NAME", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Directory permissions for upload: permission, a tab, and a server path regex per line.
        /// </summary>
        internal static string dir_permission {
            get {
                return ResourceManager.GetString("dir_permission", resourceCulture);
            }
        }
        
        /// <summary>
        ///   File permissions for upload: permission, a tab, and a server path regex per line.
        /// </summary>
        internal static string file_permission {
            get {
                return ResourceManager.GetString("file_permission", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Directory permissions for blog upload, in the same form.
        /// </summary>
        internal static string blog_dir_permission {
            get {
                return ResourceManager.GetString("blog_dir_permission", resourceCulture);
            }
        }
        
        /// <summary>
        ///   File permissions for blog upload, in the same form.
        /// </summary>
        internal static string blog_file_permission {
            get {
                return ResourceManager.GetString("blog_file_permission", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Regexes of the server folders that download takes, one per line.
        /// </summary>
        internal static string allow_dir_list {
            get {
                return ResourceManager.GetString("allow_dir_list", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Regexes of the server files that download takes, one per line.
        /// </summary>
        internal static string allow_file_list {
            get {
                return ResourceManager.GetString("allow_file_list", resourceCulture);
            }
        }
    }
}
