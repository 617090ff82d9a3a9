/*
 * Runs one site operation in a progress popup: uploading a local site to live or staging FTP
 * folders, downloading it, deleting server or local copies, closing a site, uploading blog files,
 * or listing server files absent from the last recorded upload. Callers set credentials, paths,
 * mode and target through the properties before showing the form; Shown calls RunProcess, which
 * creates one FTPProcess, dispatches on the mode and releases it. Each operation lists entries
 * into P0902List collections, sizes the progress bar from their counts, then walks them, checking
 * the cancel flag after each entry. After the run, the button maps the outcome flags to a
 * DialogResult.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Dart.PowerTCP.SecureFtp;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.SiteCreated;
using SHARP.Advance.Win.UserInterface.Properties;

namespace SHARP.Advance.Win.UserInterface
{
    /// <summary>
    /// P0902画面
    /// </summary>
    public partial class P0902 : BasePopUpForm
    {
        #region Delegate

        /// <summary>
        /// Used by AddFtpLog to marshal a log line onto the UI thread through Invoke.
        /// </summary>
        private delegate void AddFtpLogDelegate(string log);

        /// <summary>
        /// Used by CountUpProgress to run CountupProgressValue on the UI thread through Invoke.
        /// </summary>
        private delegate void CountUpProgressDelegate();

        #endregion Delegate

        #region Enum

        /// <summary>
        /// 処理モード
        /// </summary>
        public enum PROCESS_MODE
        {
            /// <summary>ローカルからestドメインへアップロード・上書きモード</summary>
            FTP_UPLOAD = 1,

            /// <summary>estドメインからローカルへダウンロードモード</summary>
            FTP_DOWNLOAD = 2,

            /// <summary>estドメインサーバ上のデータと指定サイトデータは削除</summary>
            FTP_DELETE = 3,

            /// <summary>ブログ連携Html、お知らせHtml、blog/*.cgi等一部の情報をアップロードするモード</summary>
            FTP_BLOG_UPLOAD = 4,

            /// <summary>サイトの閉鎖を行う</summary>
            FTP_SITE_CLOSE = 5,

            /// <summary>ローカルサーバ上のデータを削除する</summary>
            LOCAL_DELETE = 6,

            /// <summary>未使用ファイルを調査する</summary>
            UNUSED_FILE = 7,
        }

        /// <summary>
        /// 対象サイト
        /// </summary>
        public enum TARGET_SITE
        {
            /// <summary>本番サイトのみ</summary>
            MAIN_SITE = 1,

            /// <summary>ステージングサイトのみ</summary>
            TEST_SITE = 2,

            /// <summary>本番サイト＋ステージングサイト</summary>
            ALL_SITE = 3,

            /// <summary>閉鎖サイト</summary>
            CLOSE_SITE = 4,
        }

        /// <summary>
        /// アップロード設定
        /// </summary>
        public enum UPLOAD_MODE
        {
            /// <summary>上書きモード</summary>
            UPDATE_OVERWRITE = 1,

            /// <summary>全件更新モード</summary>
            ALL_UPDATE = 2,

            /// <summary>全件削除/アップロードモード</summary>
            ALL_DELETE_UPLOAD = 3,
        }

        #endregion

        #region  const variables

        /// <summary>FTPサーバポート番号</summary>
        private const int FTP_SERVER_PORT = 21;

        /// <summary>FTPタイムアウト値</summary>
        private const int FTP_TIMEOUT = 30000;

        /// <summary>FTP umask値</summary>
        private const string FTP_UMASK = "022";

        /// <summary>FTPアップロード容量の余裕（Mbyte）</summary>
        private const int FTP_UPLOAD_SIZE_MARGIN = 20;

        /// <summary>メッセージID ： I024</summary>
        private const string MESSAGE_ID_I024 = "I024";

        /// <summary>メッセージID ： I025</summary>
        private const string MESSAGE_ID_I025 = "I025";

        /// <summary>メッセージID ： Q030</summary>
        private const string MESSAGE_ID_Q030 = "Q030";

        /// <summary>指定されたフォルダのアップロード可能容量を超えた時に出力されるエラーのメッセージID</summary>
        private const string MESSAGE_ID_W015 = "W015";

        /// <summary>サーバサービスへの接続に失敗した時に出力されるエラーのメッセージID</summary>
        private const string MESSAGE_ID_E003 = "E003"; 

        /// <summary>wwwディレクトリ名</summary>
        public const string WWW_DIRECTORY = "www";

        /// <summary>sslディレクトリ名</summary>
        public const string SSL_DIRECTORY = "ssl";

        /// <summary>testディレクトリ名</summary>
        public const string TEST_DIRECTORY = "test_";

        /// <summary>blogディレクトリ名</summary>
        public const string BLOG_DIRECTORY = "blog";

        /// <summary>FTPディレクトリの区切り文字</summary>
        public const string FTP_DIR_SEPARATOR = "/";

        /// <summary>ftp ﾊﾟｰﾐｯｼｮﾝ・ｱｸｾｽﾟ ﾝｸ ﾞﾘﾌｧ ﾙ ﾞ ﾌﾟﾚｰｽﾎﾙダ文字列：www</summary>
        private const string REPLACE_STRING_WWW = "[@www@]";

        /// <summary>ftp ﾊﾟｰﾐｯｼｮﾝ・ｱｸｾｽﾟ ﾝｸ ﾞﾘﾌｧ ﾙ ﾞ ﾌﾟﾚｰｽﾎﾙダ文字列：ssl</summary>
        private const string REPLACE_STRING_SSL = "[@ssl@]";

        /// <summary>ftp ﾊﾟｰﾐｯｼｮﾝ・ｱｸｾｽﾟ ﾝｸ ﾞﾘﾌｧ ﾙ ﾞ ﾌﾟﾚｰｽﾎﾙダ文字列：<<@DIR@>></summary>
        private const string REPLACE_STRING_DIR = "<<@DIR@>>";

        /// <summary>サイトバージョンファイル名</summary>
        private const string SITE_VERSION_FILE = "config_data.cgi";

        /// <summary>サイトバージョンファイルパス</summary>
        private const string SITE_VERSION_FILE_PATH = "cgi-bin/";

        #endregion

        #region Field(Private)

        /// <summary> ログオブジェクト</summary>
        private Logging log;

        /// <summary>コンストラクタで取得する画面ウィンドウタイトル</summary>
        private string titleWindow;

        /// <summary>コンストラクタで取得するメイン画面のメッセージ</summary>
        private string titleMain;

        /// <summary>コンストラクタで取得するメイン画面の率</summary>
        private string titleRate;

        /// <summary>FTPサーバ名</summary>
        private string ftpServer;

        /// <summary>FTPアカウントID</summary>
        private string ftpUser;

        /// <summary>FTPパスワード</summary>
        private string ftpPassword;

        /// <summary>FTP上のHTMLファイルが格納されているディレクトリ名（PageDirectory + DirectoryName）</summary>
        private string ftpHtmlDir;

        /// <summary>FTP上のSSLファイルが格納されているディレクトリ名（PageSslDirectory + DirectoryName）</summary>
        private string ftpSslDir;

        /// <summary> モード（アップロード、ダウンロードなど）</summary>
        private PROCESS_MODE mode;

        /// <summary>ローカルのサイトパス</summary>
        private string localSitePath;

        /// <summary>アップロード可能なサイト最大容量</summary>
        private int ftpSiteMaxCapacity;

        /// <summary>操作中の処理をキャンセルするかを表すフラグ</summary>
        private bool runProcessFlg = false;

        /// <summary>ユーザーによりキャンセルボタンが押下されたかを表すフラグ</summary>
        private bool cancelFlg = false;

        /// <summary>カレントディレクトリ</summary>
        private string currentDirectory = string.Empty;

        /// <summary>FTP操作クラス ： FTPProcess</summary>
        private FTPProcess ftpProcess = null;

        /// <summary>アップロード/ダウンロード処理の結果を返す</summary>
        private bool processResult = true;

        /// <summary>アップロード、ダウンロード対象のファイルが存在しなかったか表すフラグ</summary>
        private bool fileNotFoundFlg = false;

        /// <summary>サイトバージョン不整合エラーフラグ</summary>
        private bool siteVersionErrorFlg = false;

        /// <summary>ローカルのHTMLディレクトリ</summary>
        private string localHtmlPath = string.Empty;

        /// <summary>ローカルのSSLディレクトリ</summary>
        private string localSslPath = string.Empty;

        /// <summary>ステージング用FTPのHTMLディレクトリ</summary>
        private string ftpHtmlPath = string.Empty;

        /// <summary>ステージング用FTPのSSLディレクトリ</summary>
        private string ftpSslPath = string.Empty;

        /// <summary>テストサイトHTMLディレクトリ</summary>
        private string ftpTestHtmlPath = string.Empty;

        /// <summary>テストサイトSSLディレクトリ</summary>
        private string ftpTestSslPath = string.Empty;

        /// <summary>ブログHTMLディレクトリ</summary>
        private string ftpBlogPath = string.Empty;

        /// <summary>実行時以下のような実行モードを指定したい場合をこのパラメータを指定します。例．ステージングサイトのみに転送したい。</summary>
        private TARGET_SITE targetSite = TARGET_SITE.TEST_SITE;

        /// <summary>実行時、サイトのアップロード設定を指定する場合に使用するパラメータ </summary>
        private UPLOAD_MODE uploadMode = UPLOAD_MODE.UPDATE_OVERWRITE;

        /// <summary>最終アップロードファイル情報を格納するクラス ： P0902List </summary>
        private P0902List fileList = null;

        /// <summary>設置先サーバにパーミッション設定権限がないかを示すフラグ</summary>
        private bool noPermission = false;

        /// <summary>Container object for all used components</summary>
        private System.ComponentModel.IContainer components = null;

        #endregion

        #region Field(Const)
        /// <summary>
        /// Resource tables are split on line feeds only; the parsers then strip any leftover
        /// carriage return from each line, so tables with either line ending parse the same.
        /// </summary>
        private readonly char[] _lineSeparators = new char[] { '\n' };
        /// <summary>
        /// Columns inside a permission-table line are tab separated; the parsers pass column 1
        /// first and column 0 second to FTPProcess.
        /// </summary>
        private readonly char[] _itemSeparators = new char[] { '\t' };
        #endregion

        #region Property

        /// <summary>
        /// 画面ウィンドウタイトル
        /// </summary>
        public string TitleWindow
        {
            set { titleWindow = value; }
            get { return titleWindow; }
        }

        /// <summary>
        /// メイン画面のメッセージ
        /// </summary>
        public string TitleMain
        {
            set { titleMain = value; }
            get { return titleMain; }
        }

        /// <summary>
        /// メイン画面の率
        /// </summary>
        public string TitleRate
        {
            set { titleRate = value; }
            get { return titleRate; }
        }

        /// <summary>
        /// FTPサーバ名
        /// </summary>
        public string FtpServer
        {
            set { ftpServer = value; }
            get { return ftpServer; }
        }

        /// <summary>
        /// FTPアカウントID
        /// </summary>
        public string FtpUser
        {
            set { ftpUser = value; }
            get { return ftpUser; }
        }

        /// <summary>
        /// FTPパスワード
        /// </summary>
        public string FtpPassword
        {
            set { ftpPassword = value; }
            get { return ftpPassword; }
        }

        /// <summary>
        /// FTP上のHTMLファイルが格納されているディレクトリ名（PageDirectory + DirectoryName）
        /// </summary>
        public string FtpHtmlDir
        {
            get { return ftpHtmlDir; }
            set
            {
                // A null or empty value gives an empty root; anything else is forced to start with
                // one "/", so "www" and "/www" both become "/www".
                if (!string.IsNullOrEmpty(value))
                {
                    if (value.StartsWith(FTP_DIR_SEPARATOR))
                    {
                        ftpHtmlDir = value;
                    }
                    else
                    {
                        ftpHtmlDir = FTP_DIR_SEPARATOR + value;
                    }
                }
                else
                {
                    ftpHtmlDir = string.Empty;
                }

                // Only one trailing "/" is removed: "/www/" gives "/www", and a value of "/" gives
                // an empty root.
                if (ftpHtmlDir.EndsWith(FTP_DIR_SEPARATOR))
                {
                    ftpHtmlDir = ftpHtmlDir.Substring(0, ftpHtmlDir.Length - 1);
                }

                // FTPパス取得
                this.ftpHtmlPath   = ftpHtmlDir;
                // The staging and blog roots sit under the live root, e.g. "/www" gives
                // "/www/test_" and "/www/blog"; an empty live root gives "/test_" and "/blog",
                // whereas the SSL setter leaves its staging path empty in that case.
                this.ftpTestHtmlPath = ftpHtmlDir + FTP_DIR_SEPARATOR + TEST_DIRECTORY;
                this.ftpBlogPath     = ftpHtmlDir + FTP_DIR_SEPARATOR + BLOG_DIRECTORY;
            }
        }

        /// <summary>
        /// FTP上のSSLファイルが格納されているディレクトリ名（PageSslDirectory + DirectoryName）
        /// </summary>
        public string FtpSslDir
        {
            get { return ftpSslDir; }
            set
            {
                // Same normalization as FtpHtmlDir: empty stays empty, otherwise exactly one
                // leading "/" is ensured.
                if (!string.IsNullOrEmpty(value))
                {
                    if (value.StartsWith(FTP_DIR_SEPARATOR))
                    {
                        ftpSslDir = value;
                    }
                    else
                    {
                        ftpSslDir = FTP_DIR_SEPARATOR + value;
                    }
                }
                else
                {
                    ftpSslDir = string.Empty;
                }

                // Drops a single trailing "/", so "/ssl/" becomes "/ssl"; an empty SSL root later
                // makes Site_LocalDataUpload skip the SSL upload entirely.
                if (ftpSslDir.EndsWith(FTP_DIR_SEPARATOR))
                {
                    ftpSslDir = ftpSslDir.Substring(0, ftpSslDir.Length - 1);
                }

                // FTPパス取得
                this.ftpSslPath      = ftpSslDir;
                // The staging SSL root, for example "/ssl/test_"; none without an SSL folder.
                this.ftpTestSslPath  = ftpSslDir == string.Empty ? string.Empty : ftpSslDir + FTP_DIR_SEPARATOR + TEST_DIRECTORY;
            }
        }

        /// <summary>
        /// 処理モード（アップロード、ダウンロードなど）
        /// </summary>
        public PROCESS_MODE Mode
        {
            set { mode = value; }
            get { return mode; }
        }

        /// <summary>
        /// ターゲットサイト（本番サイト、ステージングサイトなど）
        /// </summary>
        public TARGET_SITE TargetSite
        {
            set { targetSite = value; }
            get { return targetSite; }
        }

        /// <summary>
        /// ローカルパス
        /// </summary>
        public string LocalSitePath
        {
            get { return localSitePath; }
            set
            {
                // Ensures one trailing directory separator before GetFullPath, so "C:\work\site" and
                // "C:\work\site\" both give "C:\work\site\". The "www" and "ssl" subfolders, each with
                // a trailing separator, are then appended to that.
                if (!string.IsNullOrEmpty(value) && !value.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    localSitePath = value + Path.DirectorySeparatorChar;
                }
                else
                {
                    localSitePath = value;
                }

                // GetFullPath resolves relative input against the process's current directory and
                // throws for a null or empty value, so this setter needs a real path.
                localSitePath = Path.GetFullPath(localSitePath);

                // ローカルパス取得
                this.localHtmlPath = localSitePath + "www" + Path.DirectorySeparatorChar;
                // These two roots end with a separator because CreateServerPath replaces them as
                // plain text inside each listed local path; without the trailing separator the
                // mapped server path would lose its "/" after the server root.
                this.localSslPath = localSitePath + "ssl" + Path.DirectorySeparatorChar;
            }
        }

        /// <summary>
        /// アップロード設定
        /// </summary>
        public UPLOAD_MODE UploadMode
        {
            // Only FtpUpload reads this: UPDATE_OVERWRITE compares local files with the last
            // upload record, and ALL_DELETE_UPLOAD removes server content before uploading.
            set { uploadMode = value; }
            get { return uploadMode; }
        }

        /// <summary>
        /// アップロード可能なサイト最大容量
        /// </summary>
        public int FtpSiteMaxCapacity
        {
            // Compared in megabytes by IsUploadCapacity after a 20 MB margin is added, so a value
            // of 100 lets at most 80 whole MB through.
            set { ftpSiteMaxCapacity = value; }
            get { return ftpSiteMaxCapacity; }
        }

        /// <summary>
        /// 最終アップロードファイル情報を格納するクラス
        /// </summary>
        public P0902List FileList
        {
            // Read-only; RunProcess assigns a new list only in UNUSED_FILE mode and
            // UnusedFileResearch fills it, so it is null until such a run.
            get { return this.fileList; }
        }

        /// <summary>
        /// キャンセルされたかを表すフラグを取得、設定する。
        /// </summary>
        public bool Cancel
        {
            // The same flag btnCancel_Click raises; the listing and transfer loops read it after
            // each entry and stop with false. RunProcess clears it at the start of every run.
            set { cancelFlg = value; }
            get { return cancelFlg; }
        }

        /// <summary>
        /// 設置先サーバにパーミッション設定権限がないかを示すフラグ
        /// </summary>
        public bool NoPermission
        {
            // When true, Site_LocalDataUpload still creates directories and stores files but skips
            // every CHMOD.
            set { noPermission = value; }
            get { return this.noPermission; }
        }
        #endregion

        #region Constructor

        /// <summary>
        /// P0902画面のコンストラクタ
        /// </summary>
        public P0902()
        {
            InitializeComponent();
            // The logger is named after the declaring type and is also handed to FTPProcess when
            // the connection object is created.
            log = new Logging(MethodBase.GetCurrentMethod().DeclaringType);
        }

        #endregion

        #region  Event methods

        /// <summary>
        /// Load Event
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Information about the event.</param>
        private void P0902_Load(object sender, EventArgs e)
        {
            // If control setup fails the form logs the error, shows an unknown-error box, sets
            // Abort and closes.
            try
            {
                // 画面コントロール初期化
                InitControl();
            }
            catch (Exception ex)
            {
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
                DialogResult = DialogResult.Abort;
                Close();
            }
        }

        /// <summary>
        /// Shown Event
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Information about the event.</param>
        private void P0902_Shown(object sender, EventArgs e)
        {
            // The whole operation runs here, after the form is first displayed; its result decides
            // the final status text, and a user cancel also shows an I024 or I025 message naming
            // the operation.
            try
            {
                // 処理実行
                processResult = RunProcess();

                // ボタン文言を『閉じる』に変更
                btnCancel.Text = "閉じる";

                // processResult keeps this value for btnCancel_Click, which converts it and the
                // other flags into the DialogResult once the run is over.
                if (processResult)
                {
                    // 正常終了
                    SetProcessMessage("処理は正常に終了しました。");
                }
                else
                {
                    if (cancelFlg)
                    {
                        // ユーザーによるキャンセル
                        SetProcessMessage("処理はキャンセルされました。");
                        AdvanceMessageBox msg = new AdvanceMessageBox();

                        // The FTP and local modes share message I024 with their own wording and
                        // verb; UNUSED_FILE uses I025 with a single argument.
                        switch (Mode)
                        {
                            case PROCESS_MODE.FTP_UPLOAD:
                                msg.Show(MESSAGE_ID_I024, "アップロード", "転送");
                                break;
                            case PROCESS_MODE.FTP_DOWNLOAD:
                                msg.Show(MESSAGE_ID_I024, "ダウンロード", "転送");
                                break;
                            case PROCESS_MODE.FTP_DELETE:
                                msg.Show(MESSAGE_ID_I024, "サーバデータの削除", "削除");
                                break;
                            case PROCESS_MODE.FTP_SITE_CLOSE:
                                msg.Show(MESSAGE_ID_I024, "サイトの閉鎖", "削除");
                                break;
                            case PROCESS_MODE.FTP_BLOG_UPLOAD:
                                msg.Show(MESSAGE_ID_I024, "ブログアップロード", "転送");
                                break;
                            case PROCESS_MODE.LOCAL_DELETE:
                                msg.Show(MESSAGE_ID_I024, "ローカルデータの削除", "削除");
                                break;
                            case PROCESS_MODE.UNUSED_FILE:
                                msg.Show(MESSAGE_ID_I025, "未使用ファイル調査");
                                break;
                        }
                    }
                    else
                    {
                        // 異常終了
                        SetProcessMessage("処理中にエラーが発生しました。");
                    }
                }
            }
            catch (Exception ex)
            {
                // Unexpected errors while running or reporting are logged and set Abort; errors
                // inside an operation are normally caught by RunProcess first.
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
                DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// FormClosing Event
        /// </summary>
        /// <param name="sender">Event sender.</param>
        /// <param name="e">Information about the event.</param>
        private void P0902_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // 処理実行中はユーザーによるフォーム終了操作を抑止
                    if (runProcessFlg && e.CloseReason == CloseReason.UserClosing)
                {
                    // Only a user-initiated close is blocked, and only while runProcessFlg is set;
                    // closes for other reasons, such as application shutdown, still proceed.
                    e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
            }
        }

        /// <summary>
        /// Cancelボタン押下
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                // While running, the button acts as cancel: it raises cancelFlg for the loops and
                // aborts and closes the FTP session. After the run the same button closes the
                // dialog with a result.
                if (runProcessFlg)
                {
                    // 操作中の処理を中断
                    cancelFlg = true;

                    // FTPでキャンセル
                    if (ftpProcess != null)
                    {
                        // Abort is issued before close so the current FTP command is stopped
                        // first; the running loops then return false at their next cancel check.
                        ftpProcess.DoAbortProcess();
                        ftpProcess.DoClose();
                    }
                }
                else
                {
                    // Result mapping: success gives OK, a version mismatch gives No, no files to
                    // download gives Ignore, a user cancel gives Cancel and any other failure
                    // gives Abort. siteVersionErrorFlg and fileNotFoundFlg are set only on paths
                    // where FtpDownload returns true.
                    if (processResult)
                    {
                        if (siteVersionErrorFlg)
                        {
                            // バージョン不整合
                            DialogResult = DialogResult.No;
                        }
                        else if (fileNotFoundFlg)
                        {
                            // アップロード、ダウンロード対象ファイルなし
                            DialogResult = DialogResult.Ignore;
                        }
                        else
                        {
                            // 正常終了
                            DialogResult = DialogResult.OK;
                        }
                    }
                    else
                    {
                        if (cancelFlg)
                        {
                            // ユーザーによるキャンセル
                            DialogResult = DialogResult.Cancel;
                        }
                        else
                        {
                            // エラー
                            DialogResult = DialogResult.Abort;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
                DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// ログの追記を実行する
        /// ※別スレッドから呼ばれるためInvokeを使用
        /// </summary>
        /// <param name="log"></param>
        private void AddFtpLog(string log)
        {
            // A call from another thread appends through Invoke; one on the UI thread appends
            // directly.
            if (InvokeRequired)
            {
                AddFtpLogDelegate del = new AddFtpLogDelegate(AppendLog);
                Invoke(del, new object[] { log });
            }
            else
            {
                AppendLog(log);
            }
        }

        /// <summary>
        /// 進捗率のカウントアップ処理を実行する
        /// ※別スレッドから呼ばれるためInvokeを使用
        /// </summary>
        private void CountUpProgress()
        {
            // Only a call from a non-UI thread reaches CountupProgressValue through Invoke; a call
            // already on the UI thread returns without counting.
            if (InvokeRequired)
            {
                CountUpProgressDelegate del = new CountUpProgressDelegate(CountupProgressValue);
                Invoke(del);
            }
        }

        /// <summary>
        /// Event handler for log Messages from FTPProcess
        /// </summary>
        private void FtpLog(object sender, FtpEventArgs e)
        {
            try
            {
                // PASSワードをログに出力しないように置換
                if (!Regex.IsMatch(e.Log, @"PASS .+\r?\n"))
                {
                    // Any log text matching a PASS command followed by a line end is dropped whole
                    // rather than rewritten, so the line carrying the password is not shown; all
                    // three FTPProcess log events pass through here.
                    AddFtpLog(e.Log);
                }
            }
            catch (Exception ex)
            {
                // A failure while logging is reported as an unknown error but is swallowed, so the
                // FTP operation itself carries on.
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
            }
        }

        /// <summary>
        /// Event handler for log Messages from FTPProcess
        /// </summary>
        private void FtpCountupProgress(object sender, FtpProgressEventArgs e)
        {
            try
            {
                // Forwards an FTPProcess progress notification to CountUpProgress, which marshals
                // the count onto the UI thread.
                CountUpProgress();
            }
            catch (Exception ex)
            {
                log.Error(ex);
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError();
            }
        }
        #endregion

        #region  Method(private)

        /// <summary>
        /// 画面コントロール初期化
        /// </summary>
        private void InitControl()
        {
            // ウインドウタイトル
            this.Text = TitleWindow;

            // ラベル文言設定
            lblTitle.Text = TitleMain;
            // Replaces the designer sample texts: the status label starts empty and the rate and
            // transfer size start at zero.
            lblProcess.Text = string.Empty;

            // SetRateText wraps the number with TitleRate and a percent suffix, so the label reads
            // as zero percent before any work.
            lblRate.Text = SetRateText("0");
            lblTransferSize.Text = SetTransferSizeText("0");

            // 進捗バーの初期化
            pgbProcess.Maximum = 100;
            // Starts on a 0-100 scale; each operation resets it and, once its listings are known,
            // sets Maximum to the current value plus the number of entries to process.
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;
        }

        /// <summary>
        /// FTP操作クラスを初期化する
        /// </summary>
        private void InitFtpControl()
        {
            // FTP操作クラスの初期化
            if (ftpProcess == null)
            {
                // Created once per form; a second call, as UnusedFileResearch makes after
                // RunProcess has already called it, keeps the existing instance, so the handlers
                // are subscribed only once.
                ftpProcess = new FTPProcess(FtpServer, FtpUser, FtpPassword, log);
                // All three FTPProcess events feed FtpLog, which filters PASS lines and appends
                // the rest to the log box.
                ftpProcess.FtpConnectChanged += new FtpEventHandler(FtpLog);
                ftpProcess.FtpTraceLog += new FtpEventHandler(FtpLog);
                ftpProcess.FtpMessageLog += new FtpEventHandler(FtpLog);
            }
        }

        /// <summary>
        /// FTP操作クラスを終了する
        /// </summary>
        private void ReleaseFtpControl()
        {
            // FTP操作クラスの終了処理
            if (ftpProcess != null)
            {
                // Release runs on both the normal return path and the exception path of
                // RunProcess.
                ftpProcess.Release();
            }
        }

        /// <summary>
        /// 進捗率のStatusBarラベル文言設定
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private string SetRateText(string value)
        {
            // With a TitleRate of R and a value of 25 the label reads "R：25 % 完了".
            return TitleRate + "：" + value + " % 完了";
        }

        /// <summary>
        /// 転送量のStatusBarラベル文言設定
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private string SetTransferSizeText(string value)
        {
            // Builds the transfer-size line from a byte count already converted to text.
            return "Transfer size：" + value + " byte";
        }

        /// <summary>
        /// 進捗処理（進捗率、プログレスバー表示）のカウントアップ
        /// </summary>
        private void CountupProgressValue()
        {
            // The rate is taken before the bar moves, so it reports the previous step: with Value
            // 30 and Maximum 120 it shows 25 % and then Value becomes 31. The division is integer,
            // so 29 of 120 shows 24 %. The bar stops at Maximum and further calls only refresh the
            // labels.
            try
            {
                // 進捗率の設定
                int rate = AdvanceUtil.ConvInt((pgbProcess.Value * 100) / pgbProcess.Maximum);
                lblRate.Text = SetRateText(rate.ToString());

                // プログレスバーの設定
                if (pgbProcess.Maximum > pgbProcess.Value) pgbProcess.Value += 1;

                // 転送量の設定
                if (mode == PROCESS_MODE.FTP_UPLOAD
                 || mode == PROCESS_MODE.FTP_BLOG_UPLOAD)
                {
                    // Upload modes show the running upload byte total from FTPProcess and download
                    // shows the download total; every other mode hides the size label, and nothing
                    // shows it again afterwards.
                    lblTransferSize.Text = SetTransferSizeText(this.ftpProcess.UploadSize.ToString());
                }
                else if (mode == PROCESS_MODE.FTP_DOWNLOAD)
                {
                    lblTransferSize.Text = SetTransferSizeText(this.ftpProcess.DownloadSize.ToString());
                }
                else
                {
                    lblTransferSize.Visible = false;
                }

                // 起動は重いので間隔を置いて起動する
                if ((mode == PROCESS_MODE.LOCAL_DELETE || mode == PROCESS_MODE.UNUSED_FILE) && (rate % 5 == 0))
                {
                    // For local delete and the unused-file scan, the form repaints and pumps
                    // pending messages whenever the rate is a multiple of 5 (0, 5, 10 …), which is
                    // also when a pending Cancel click can run. A rate that stays the same, as
                    // when the bar is full, repaints on every call.
                    this.Refresh();
                    Application.DoEvents();
                }
            }
            catch (Exception ex)
            {
                // Errors while updating the display are only logged at debug level, so a failed
                // update does not stop the operation.
                log.Debug(ex.Message);
            }
        }

        /// <summary>
        /// 処理進捗状況の更新処理
        /// </summary>
        /// <param name="msg">メッセージ</param>
        private void SetProcessMessage(string msg)
        {
            // 進捗状況の表示
            lblProcess.Text = msg;

            // ログ出力
            AppendLog(msg);
            // Status text goes to the label, the on-screen log and the file log, in that order.
            log.Info(msg);
        }

        /// <summary>
        /// 画面に表示されるログを初期化する
        /// </summary>
        private void ClearLog()
        {
            this.txbLog.Clear();
        }

        /// <summary>
        /// ログの追記を実行する
        /// </summary>
        /// <param name="entryLog"></param>
        private void AppendLog(string entryLog)
        {
            try
            {
                // Entries of two or more characters get a trailing Environment.NewLine unless they
                // already end with one; empty and one-character entries are appended unchanged.
                if (entryLog.Length > 1 && entryLog.Substring(entryLog.Length - 2) != Environment.NewLine)
                {
                    entryLog += Environment.NewLine; // 末尾に改行がない場合は追加
                }

                // Skips the write when the text box has already been disposed.
                if (!this.txbLog.IsDisposed)
                {
                    // 追記によって文字数制限を超える場合は、ログ欄をクリア
                    if ((this.txbLog.Text.Length + entryLog.Length) > this.txbLog.MaxLength)
                    {
                        // When the new entry would pass MaxLength, the whole box is emptied first,
                        // so the log keeps only the most recent part of a long run.
                        this.txbLog.Text = string.Empty;
                    }

                    // Puts the caret at the end so the appended text lands after the existing log.
                    this.txbLog.SelectionStart = this.txbLog.Text.Length;
                    this.txbLog.AppendText(entryLog);
                }
            }
            catch (Exception ex)
            {
                log.Error(ex.Message);
            }
        }

        /// <summary>
        /// Exception例外が発生したとき、メッセージボックスを表示する
        /// </summary>
        /// <param name="ex"></param>
        private void ShowErrorMsg(Exception ex)
        {
            // A null exception still shows the unknown-error box; only the logging is skipped.
            if (ex != null)
            {
                log.Error(ex.Message);
            }

            AdvanceMessageBox msg = new AdvanceMessageBox();
            msg.ShowUnKnownError(this);
        }

        /// <summary>
        /// 指定されたモード（アップロード、ダウンロードなど）で処理を実行する
        /// </summary>
        private bool RunProcess()
        {
            // Every run starts from a clean outcome state; runProcessFlg switches the button to
            // cancel mode and blocks user closing until the finally clears it.
            bool isSuccess = false;
            cancelFlg = false;
            fileNotFoundFlg = false;
            siteVersionErrorFlg = false;
            runProcessFlg = true; // キャンセル処理実行を抑止
            try
            {
                // ローカルサーバのみ以外ならFTP操作クラスの初期化
                if (mode != PROCESS_MODE.LOCAL_DELETE)
                {
                    // LOCAL_DELETE works only on the local disk, so it neither creates nor
                    // releases an FTP connection.
                    InitFtpControl();
                }

                // Each handler returns true for success and false for failure or cancel; a mode
                // not listed leaves isSuccess false.
                switch (Mode)
                {
                    case PROCESS_MODE.FTP_UPLOAD:
                        // アップロード処理
                        isSuccess = FtpUpload();
                        break;
                    case PROCESS_MODE.FTP_DOWNLOAD:
                        // ダウンロード処理
                        isSuccess = FtpDownload();
                        break;
                    case PROCESS_MODE.FTP_DELETE:
                        // サイトのデータのみ削除
                        isSuccess = FtpSiteDataDelete();
                        break;
                    case PROCESS_MODE.FTP_SITE_CLOSE:
                        // サイトの閉鎖
                        isSuccess = FtpSiteClose();
                        break;
                    case PROCESS_MODE.FTP_BLOG_UPLOAD:
                        // ブログアップロード処理
                        isSuccess = FtpBlogUpload();
                        break;
                    case PROCESS_MODE.LOCAL_DELETE:
                        // ローカルの削除処理
                        isSuccess = LocalDelete();
                        break;
                    // UNUSED_FILE publishes a new list through FileList and lets
                    // UnusedFileResearch fill it, so FileList holds only the latest scan.
                    case PROCESS_MODE.UNUSED_FILE:
                        // 未使用ファイル調査
                        isSuccess = UnusedFileResearch(this.fileList = new P0902List());
                        break;
                }

                // ローカルサーバのみ以外ならFTP操作クラスの終了処理
                if (mode != PROCESS_MODE.LOCAL_DELETE)
                {
                    ReleaseFtpControl();
                }

                return isSuccess;
            }
            catch (Exception ex)
            {
                // The exception message also goes to the on-screen log through AddFtpLog.
                log.Error(ex.Message);
                // An exception from any operation ends as an unknown-error box, a file log entry
                // and a false result; cancelFlg then decides whether Shown reports it as a cancel
                // or an error.
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.ShowUnKnownError(this);
                AddFtpLog(ex.Message);
                if (mode != PROCESS_MODE.LOCAL_DELETE)
                {
                    ReleaseFtpControl();
                }
            }
            finally
            {
                runProcessFlg = false;
            }

            // Reached only after the catch block; the finally has already cleared runProcessFlg.
            return false;
        }
        
        #region FTP処理
        /// <summary>
        /// アップロード処理       
        /// </summary>
        private bool FtpUpload()
        {
            // Three groups of four lists: local entries, the live server's current content, and
            // the staging server's current content, each split into www and ssl and into
            // directories and files. The server groups stay empty unless the target and upload
            // mode need them.
            P0902List localHtmlDir = new P0902List();
            P0902List localHtmlFile = new P0902List();
            P0902List localSslDir = new P0902List();
            P0902List localSslFile = new P0902List();
            P0902List lastUploadHtmlDir = new P0902List();
            P0902List lastUploadHtmlFile = new P0902List();
            P0902List lastUploadSslDir = new P0902List();
            P0902List lastUploadSslFile = new P0902List();
            P0902List testUploadHtmlDir = new P0902List();
            P0902List testUploadHtmlFile = new P0902List();
            P0902List testUploadSslDir = new P0902List();
            P0902List testUploadSslFile = new P0902List();
            // Reads and writes the stored record of the last upload for the target site.
            P0902Logic logic = new P0902Logic();

            SetProcessMessage("アップロード開始");

            // アクセス許可設定情報の取得
            GetPermissionInfo();

            // アップロードに使用していいパス情報を取得
            GetAllowList();

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            // The blog and staging folders sit under the live roots, so they are registered as
            // excluded paths for the live-site work.
            ftpProcess.ClearExcludePath(); // 除外パスをクリア
            ftpProcess.AddExcludePath(ftpBlogPath); // ブログサイトディレクトリをアップロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestHtmlPath); // ステージングサイトwwwディレクトリをアップロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestSslPath); // ステージングサイトsslディレクトリをアップロードの対象外にする

            // ローカルのアップロード対象ファイルリスト取得
            SetProcessMessage("アップロードするファイルを確認しています。");
            long localHtmlSize = 0;
            long localSslSize = 0;
            try
            {
                // Fills the www lists and adds their byte sizes into localHtmlSize; the ssl call
                // does the same for localSslSize. Each call counts one progress step, and a
                // failure reading the local tree is logged and ends the upload with false.
                FTPProcess.GetLocalDirectoryFile(localHtmlPath, ref localHtmlSize, localHtmlDir, localHtmlFile);
                CountupProgressValue();
                if (cancelFlg) return false;

                FTPProcess.GetLocalDirectoryFile(localSslPath, ref localSslSize, localSslDir, localSslFile);
                CountupProgressValue();
                if (cancelFlg) return false;
            }
            catch (Exception ex)
            {
                log.Error(ex.Message);
                return false;
            }

            // アップロードするファイルがない場合は終了
            if (localHtmlDir.Count + localHtmlFile.Count + localSslDir.Count + localSslFile.Count == 0)
            {
                // An empty local site is a failure for upload (false), while download treats an
                // empty server as a success with the Ignore result.
                AppendLog("アップロードするファイルがありません。");
                return false;
            }

            // 更新対象アップロードファイルチェック
            if (UploadMode == UPLOAD_MODE.UPDATE_OVERWRITE)
            {
                // In UPDATE_OVERWRITE mode each local file or link whose path is in the
                // last-upload record gets its ProcessFlg set by size and date; the other upload
                // modes skip this and keep the flags from the local listing.
                try
                {
                    // 最終アップロードファイル取得
                    P0902List lastUploadList = logic.GetSiteFileInfo(TargetSite);

                    // ローカル上のファイルが更新対象かチェックする
                    SetUploadFileFlg(localHtmlFile, lastUploadList);
                    SetUploadFileFlg(localSslFile, lastUploadList);

                }
                catch (Exception ex)
                {
                    ShowErrorMsg(ex);
                    return false;
                }
            }

            // アップロード容量チェック
            if (!IsUploadCapacity(localHtmlSize + localSslSize))
            {
                // The capacity check uses the total local size, including files that
                // UPDATE_OVERWRITE will not send again.
                return false;
            }

            SetProcessMessage("サーバ上のファイルを確認しています。");

            // サーバ接続
            if (!ServerConnect())
            {
                return false;
            }

            // umask値を設定する
            if (!ftpProcess.DoUmask(FTP_UMASK))
            {
                // umask is set before any MKDIR or STOR, so new entries start from the server
                // default minus the umask, which CHMOD then overrides unless NoPermission is set.
                return false;
            }

            // Staging content is listed for a live upload, because the staging site is removed
            // afterwards, and for a staging ALL_DELETE_UPLOAD, because that content is deleted
            // first.
            if (TargetSite == TARGET_SITE.MAIN_SITE || (TargetSite == TARGET_SITE.TEST_SITE && UploadMode == UPLOAD_MODE.ALL_DELETE_UPLOAD))
            {
                #region ステージングサイト内容取得
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestHtmlPath, testUploadHtmlDir, testUploadHtmlFile))
                {
                    return false;
                }
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestSslPath, testUploadSslDir, testUploadSslFile))
                {
                    return false;
                }
                CountupProgressValue();
                #endregion
            }

            // Live content is listed only for a live ALL_DELETE_UPLOAD; in other modes the live
            // server lists stay empty and nothing on the live site is deleted before the upload.
            if (TargetSite == TARGET_SITE.MAIN_SITE && UploadMode == UPLOAD_MODE.ALL_DELETE_UPLOAD)
            {
                #region サイト内容取得
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpHtmlPath, lastUploadHtmlDir, lastUploadHtmlFile))
                {
                    return false;
                }
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpSslPath, lastUploadSslDir, lastUploadSslFile))
                {
                    return false;
                }
                CountupProgressValue();
                #endregion
            }

            // プログレスバーの設定
            this.pgbProcess.Maximum = this.pgbProcess.Value
                + localHtmlDir.Count + localHtmlFile.Count + localSslDir.Count + localSslFile.Count
                + lastUploadHtmlDir.Count + lastUploadHtmlFile.Count + lastUploadSslDir.Count + lastUploadSslFile.Count
                + testUploadHtmlDir.Count + testUploadHtmlFile.Count + testUploadSslDir.Count + testUploadSslFile.Count;

            // Maximum, set just above, counts every entry in all twelve lists: Value 3 after the
            // listing steps plus 10 local and 4 staging entries gives 17. When the target is
            // TEST_SITE the staging lists then stand in as the server content, so the
            // ALL_DELETE_UPLOAD delete below clears staging instead of live.
            if (TargetSite == TARGET_SITE.TEST_SITE)
            {
                // ステージングサイトの場合
                lastUploadHtmlDir = testUploadHtmlDir;
                lastUploadHtmlFile = testUploadHtmlFile;
                lastUploadSslDir = testUploadSslDir;
                lastUploadSslFile = testUploadSslFile;
            }

            if (cancelFlg) return false;

            // サーバ上の実行結果を格納するディレクトリ ／ ファイルを削除（サーバ上に存在しないものは対象外）
            SetProcessMessage("サーバ上のファイルを削除しています。");
            // Inside Site_ServerDataDelete files go first, then directories; each call stops the
            // upload on its first failed delete.
            if (UploadMode == UPLOAD_MODE.ALL_DELETE_UPLOAD)
            {
                if (!Site_ServerDataDelete(lastUploadHtmlDir, lastUploadHtmlFile))
                {
                    return false;
                }
                if (!Site_ServerDataDelete(lastUploadSslDir, lastUploadSslFile))
                {
                    return false;
                }
            }

            // ローカルのファイル／ディレクトリをサーバにアップロードする
            SetProcessMessage("サーバへファイルをアップロードしています。");
            // A live upload sends www and ssl to the live roots and then removes staging; every
            // other target writes into the staging roots and leaves the live site untouched.
            if (TargetSite == TARGET_SITE.MAIN_SITE)
            {
                #region 本番サイト
                if (!Site_LocalDataUpload(localHtmlPath, ftpHtmlPath, localHtmlDir, localHtmlFile))
                {
                    return false;
                }
                if (!Site_LocalDataUpload(localSslPath, ftpSslPath, localSslDir, localSslFile))
                {
                    return false;
                }

                // ステージングサイト削除
                SetProcessMessage("テストサイトを削除しています。");
                // The staging folders were excluded for the live upload; here only the blog stays
                // excluded while the staging entries listed earlier are deleted.
                ftpProcess.ClearExcludePath(); // 除外パスをクリア
                ftpProcess.AddExcludePath(ftpBlogPath); // ブログサイトディレクトリをアップロードの対象外にする
                if (!Site_ServerDataDelete(testUploadHtmlDir, testUploadHtmlFile))
                {
                    return false;
                }
                if (!Site_ServerDataDelete(testUploadSslDir, testUploadSslFile))
                {
                    return false;
                }
                ftpProcess.ClearExcludePath(); // 除外パスをクリア
                ftpProcess.ClearAllowPath(); // アップロードに使用していいパスをクリア
                // Removing the staging roots themselves is best effort: Site_TestDirDelete ignores
                // RMD results, so only a failed return to "/" ends the upload with false.
                if (!Site_TestDirDelete(ftpTestHtmlPath, ftpTestSslPath))
                {
                    return false;
                }
                #endregion
            }
            else
            {
                #region ステージングサイト
                if (!Site_LocalDataUpload(localHtmlPath, ftpTestHtmlPath, localHtmlDir, localHtmlFile))
                {
                    return false;
                }
                if (!Site_LocalDataUpload(localSslPath, ftpTestSslPath, localSslDir, localSslFile))
                {
                    return false;
                }
                #endregion
            }

            SetProcessMessage("終了処理を行っています。");
            // アップロードしたファイル／ディレクトリの情報を更新する
            try
            {
                // Repaints and pumps messages before the record update, then passes all four local
                // lists, now carrying their server paths, to SetSiteFileInfo for the target.
                this.Refresh();
                Application.DoEvents();
                logic.SetSiteFileInfo(localHtmlDir, localHtmlFile, localSslDir, localSslFile, TargetSite);
            }
            catch (Exception ex)
            {
                ShowErrorMsg(ex);
                return false;
            }

            // Early returns skip this close; RunProcess calls ReleaseFtpControl in either case.
            ftpProcess.DoClose();
            CountupProgressValue();
            return true;
        }

        /// <summary>
        /// ダウンロード処理       
        /// </summary>
        private bool FtpDownload()
        {
            // Server entries for the live www and ssl roots only; the staging and blog folders are
            // registered as excluded below.
            P0902List serverHtmlDir = new P0902List();
            P0902List serverHtmlFile = new P0902List();
            P0902List serverSslDir = new P0902List();
            P0902List serverSslFile = new P0902List();

            SetProcessMessage("ダウンロード開始");

            // ダウンロードに使用していいパス情報を取得
            GetAllowList();

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            ftpProcess.ClearExcludePath(); // 除外パスをクリア
            ftpProcess.AddExcludePath(ftpBlogPath); // ブログサイトディレクトリをダウンロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestHtmlPath); // ステージングサイトwwwディレクトリをダウンロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestSslPath); // ステージングサイトsslディレクトリをダウンロードの対象外にする

            // サーバ接続
            if (!ServerConnect())
            {
                return false;
            }

            SetProcessMessage("サーバ上のファイルを確認しています。");

            // サイトバージョンをチェックする
            if (!IsAllowSiteVersion())
            {
                // A version mismatch returns true, not false, with siteVersionErrorFlg set, so
                // Shown reports success and the button answers No; nothing is downloaded. A failed
                // fetch of the version file also ends here.
                siteVersionErrorFlg = true;
                AppendLog("指定されたサイトはダウンロードできません。バージョン情報を確認してください。");
                return true;
            }

            // サーバのアップロード対象ファイルリスト取得
            if (!ftpProcess.GetServerDirectoryFileAsc(ftpHtmlPath, serverHtmlDir, serverHtmlFile))
            {
                return false;
            }
            // The ascending listing is used for download, while every delete path uses the
            // descending one.
            CountupProgressValue();

            if (!ftpProcess.GetServerDirectoryFileAsc(ftpSslPath, serverSslDir, serverSslFile))
            {
                return false;
            }
            CountupProgressValue();

            // ダウンロードするファイルがない場合は終了
            if (serverHtmlDir.Count + serverHtmlFile.Count + serverSslDir.Count + serverSslFile.Count == 0)
            {
                // An empty server tree is also a true result, flagged so the button answers
                // Ignore.
                fileNotFoundFlg = true;
                AppendLog("ダウンロードするファイルがありません。");
                return true;
            }

            // プログレスバーの設定
            this.pgbProcess.Maximum = this.pgbProcess.Value + serverHtmlDir.Count + serverHtmlFile.Count + serverSslDir.Count + serverSslFile.Count;

            if (cancelFlg) return false;

            SetProcessMessage("サーバからファイルをダウンロードしています。");
            // サーバ上のファイル／ディレクトリをローカルへダウンロードする
            if (!Site_ServerDataDownload(ftpHtmlPath, localHtmlPath, serverHtmlDir, serverHtmlFile))
            {
                return false;
            }
            if (!Site_ServerDataDownload(ftpSslPath, localSslPath, serverSslDir, serverSslFile))
            {
                return false;
            }

            CountupProgressValue();
            ftpProcess.DoClose();
            return true;
        }

        /// <summary>
        /// 指定したサイトのサーバ上のコンテンツを削除する       
        /// </summary>
        private bool FtpSiteDataDelete()
        {
            // Live lists are filled only for MAIN_SITE or ALL_SITE and staging lists only for
            // TEST_SITE or ALL_SITE; lists that are not filled stay empty and add nothing to the
            // progress total.
            P0902List serverHtmlDir = new P0902List();
            P0902List serverHtmlFile = new P0902List();
            P0902List serverSslDir = new P0902List();
            P0902List serverSslFile = new P0902List();

            P0902List serverTestHtmlDir = new P0902List();
            P0902List serverTestHtmlFile = new P0902List();
            P0902List serverTestSslDir = new P0902List();
            P0902List serverTestSslFile = new P0902List();

            SetProcessMessage("サイトのデータのみ削除開始");

            // ダウンロードに使用していいパス情報を取得
            GetAllowList();

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            // 除外パスをクリア
            ftpProcess.ClearExcludePath();

            // ブログサイトディレクトリをアップロードの対象外にする
            ftpProcess.AddExcludePath(ftpBlogPath);
            // ステージングサイトwwwディレクトリをアップロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestHtmlPath);

            // ステージングサイトsslディレクトリをアップロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestSslPath);

            // サーバ接続
            if (!ServerConnect())
            {
                return false;
            }

            SetProcessMessage("サーバ上のファイルを確認しています。");

            // Each listing pass adds one progress step before Maximum is recalculated from the
            // entry counts.
            if (TargetSite == TARGET_SITE.MAIN_SITE || TargetSite == TARGET_SITE.ALL_SITE)
            {
                // サーバのアップロード対象ファイルリスト取得
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpHtmlPath, serverHtmlDir, serverHtmlFile))
                {
                    return false;
                }
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpSslPath, serverSslDir, serverSslFile))
                {
                    return false;
                }
                CountupProgressValue();
            }

            if (cancelFlg) return false;

            if (TargetSite == TARGET_SITE.TEST_SITE || TargetSite == TARGET_SITE.ALL_SITE)
            {
                // サーバのアップロード対象ファイルリスト取得
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestHtmlPath, serverTestHtmlDir, serverTestHtmlFile))
                {
                    return false;
                }
                if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestSslPath, serverTestSslDir, serverTestSslFile))
                {
                    return false;
                }
                CountupProgressValue();
            }

            // プログレスバーの設定
            this.pgbProcess.Maximum = pgbProcess.Value + serverHtmlDir.Count + serverHtmlFile.Count + serverSslDir.Count + serverSslFile.Count
                                                       + serverTestHtmlDir.Count + serverTestHtmlFile.Count + serverTestSslDir.Count + serverTestSslFile.Count;

            if (cancelFlg) return false;

            SetProcessMessage("サーバ上のファイルを削除しています。");
            // Live content is removed before staging, so a failure in the live part stops before
            // staging is touched.
            if (TargetSite == TARGET_SITE.MAIN_SITE || TargetSite == TARGET_SITE.ALL_SITE)
            {
                // サーバ上の実行結果を格納するディレクトリ ／ ファイルを削除（サーバ上に存在しないものは対象外）
                if (!Site_ServerDataDelete(serverHtmlDir, serverHtmlFile))
                {
                    return false;
                }
                if (!Site_ServerDataDelete(serverSslDir, serverSslFile))
                {
                    return false;
                }
            }

            if (TargetSite == TARGET_SITE.TEST_SITE || TargetSite == TARGET_SITE.ALL_SITE)
            {
                // サーバ上の実行結果を格納するディレクトリ ／ ファイルを削除（サーバ上に存在しないものは対象外）
                if (!Site_ServerDataDelete(serverTestHtmlDir, serverTestHtmlFile))
                {
                    return false;
                }
                if (!Site_ServerDataDelete(serverTestSslDir, serverTestSslFile))
                {
                    return false;
                }

                // Once staging content is gone, the staging roots themselves are removed; this
                // happens only when staging was a target.
                ftpProcess.ClearExcludePath(); // 除外パスをクリア
                ftpProcess.ClearAllowPath(); // アップロードに使用していいパスをクリア

                // テストディレクトリの削除
                if (!Site_TestDirDelete(ftpTestHtmlPath, ftpTestSslPath))
                {
                    return false;
                }
            }

            SetProcessMessage("終了処理を行っています。");

            // アップロードしたファイル／ディレクトリの情報を更新する
            try
            {
                this.Refresh();
                Application.DoEvents();
                // The stored upload record is cleared for the same target site only after the
                // server deletes have succeeded.
                P0902Logic logic = new P0902Logic();
                logic.DelSiteFileInfo(TargetSite);
            }
            catch (Exception ex)
            {
                ShowErrorMsg(ex);
                return false;
            }

            CountupProgressValue();
            ftpProcess.DoClose();
            return true;
        }

        /// <summary>
        /// サイトを閉鎖する
        /// </summary>
        private bool FtpSiteClose()
        {
            P0902List serverHtmlDir = new P0902List();
            P0902List serverHtmlFile = new P0902List();
            P0902List serverSslDir = new P0902List();
            P0902List serverSslFile = new P0902List();

            P0902List serverTestHtmlDir = new P0902List();
            P0902List serverTestHtmlFile = new P0902List();
            P0902List serverTestSslDir = new P0902List();
            P0902List serverTestSslFile = new P0902List();

            SetProcessMessage("サイトの閉鎖開始");

            // ダウンロードに使用していいパス情報を取得
            GetAllowList();
            // Closing adds the blog folder to the allowed paths and then clears every exclusion,
            // and deletes whatever the live and staging listings return.
            ftpProcess.AddAllowPath("^" + Regex.Escape(this.ftpBlogPath) + ".*$");  // ブログサイトディレクトリを許可パスに追加

            // 進捗バーの設定            
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            ftpProcess.ClearExcludePath(); // 除外パスをクリア

            // サーバ接続
            if (!ServerConnect())
            {
                return false;
            }

            SetProcessMessage("サーバ上のファイルを確認しています。");
            // サーバのアップロード対象ファイルリスト取得
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpHtmlPath, serverHtmlDir, serverHtmlFile))
            {
                return false;
            }
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpSslPath, serverSslDir, serverSslFile))
            {
                return false;
            }
            CountupProgressValue();

            if (cancelFlg) return false;

            // サーバのアップロード対象ファイルリスト取得
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestHtmlPath, serverTestHtmlDir, serverTestHtmlFile))
            {
                return false;
            }
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpTestSslPath, serverTestSslDir, serverTestSslFile))
            {
                return false;
            }
            CountupProgressValue();

            // プログレスバーの設定
            this.pgbProcess.Maximum = pgbProcess.Value + serverHtmlDir.Count + serverHtmlFile.Count + serverSslDir.Count + serverSslFile.Count
                                                       + serverTestHtmlDir.Count + serverTestHtmlFile.Count + serverTestSslDir.Count + serverTestSslFile.Count;

            if (cancelFlg) return false;

            // Order: live files and directories, then staging content, then the staging roots; the
            // first failure stops the close.
            SetProcessMessage("サーバ上のファイルを削除しています。");

            // サーバ上の実行結果を格納するディレクトリ ／ ファイルを削除（サーバ上に存在しないものは対象外）
            if (!Site_ServerDataDelete(serverHtmlDir, serverHtmlFile))
            {
                return false;
            }
            if (!Site_ServerDataDelete(serverSslDir, serverSslFile))
            {
                return false;
            }

            // サーバ上の実行結果を格納するディレクトリ ／ ファイルを削除（サーバ上に存在しないものは対象外）
            if (!Site_ServerDataDelete(serverTestHtmlDir, serverTestHtmlFile))
            {
                return false;
            }
            if (!Site_ServerDataDelete(serverTestSslDir, serverTestSslFile))
            {
                return false;
            }

            ftpProcess.ClearExcludePath(); // 除外パスをクリア
            ftpProcess.ClearAllowPath(); // アップロードに使用していいパスをクリア

            // テストディレクトリの削除
            if (!Site_TestDirDelete(ftpTestHtmlPath, ftpTestSslPath))
            {
                return false;
            }

            SetProcessMessage("終了処理を行っています。");

            // アップロードしたファイル／ディレクトリの情報を更新する
            try
            {
                this.Refresh();
                Application.DoEvents();
                P0902Logic logic = new P0902Logic();
                // The record is cleared under CLOSE_SITE whatever TargetSite holds.
                logic.DelSiteFileInfo(TARGET_SITE.CLOSE_SITE);
            }
            catch (Exception ex)
            {
                ShowErrorMsg(ex);
                return false;
            }

            CountupProgressValue();
            ftpProcess.DoClose();
            return true;
        }

        /// <summary>
        /// ブログアップロード処理
        /// </summary>
        private bool FtpBlogUpload()
        {
            // The blog source is localSitePath itself, not its www or ssl subfolder, and it is
            // uploaded under the blog root beneath the live root.
            P0902List localUploadDir = new P0902List();
            P0902List localUploadFile = new P0902List();

            SetProcessMessage("ブログアップロード開始");

            // アクセス許可設定情報の取得
            GetBlogPermissionInfo();

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            // No exclusions apply to the blog upload, and GetAllowList is not called for it.
            ftpProcess.ClearExcludePath(); // 除外パスをクリア

            // ローカルのアップロード対象ファイルリスト取得
            SetProcessMessage("アップロードするファイルを確認しています。");
            long localSize = 0;
            try
            {
                FTPProcess.GetLocalDirectoryFile(localSitePath, ref localSize, localUploadDir, localUploadFile);
                CountupProgressValue();
                if (cancelFlg) return false;
            }
            catch (Exception ex)
            {
                log.Error(ex.Message);
                return false;
            }

            // アップロードするファイルがない場合は終了
            if (localUploadDir.Count + localUploadFile.Count == 0)
            {
                AppendLog("アップロードするファイルがありません。");
                // An empty blog folder is a failure (false), as is an empty site upload.
                return false;
            }

            // ブログディレクトリ自体をアップロード対象の先頭に追加
            P0902Data blog = new P0902Data();
            // A directory entry for the blog folder itself goes first in the directory list, so
            // its own MKDIR and CHMOD run before any subfolder; its size is 0, so it adds nothing
            // to the capacity check.
            DirectoryInfo localPath = new DirectoryInfo(localSitePath);
            blog.LocalFullPath = localPath.FullName;
            blog.Name = localPath.Name;
            blog.Type = EntryType.Directory;
            blog.LastUpdate = localPath.LastWriteTime;
            blog.FileSize = 0;

            localUploadDir.Insert(0, blog);

            // アップロード容量チェック
            if (!IsUploadCapacity(localSize))
            {
                return false;
            }

            SetProcessMessage("サーバ上のファイルを確認しています。");

            // サーバ接続
            if (!ServerConnect())
            {
                return false;
            }

            // umask値を設定する
            if (!ftpProcess.DoUmask(FTP_UMASK))
            {
                return false;
            }

            // プログレスバーの設定
            this.pgbProcess.Maximum = this.pgbProcess.Value + localUploadDir.Count + localUploadFile.Count;

            if (cancelFlg) return false;

            // ローカルのファイル／ディレクトリをサーバにアップロードする
            SetProcessMessage("サーバへファイルをアップロードしています。");
            // SetUploadFileFlg is not called for blog entries, so each is sent or skipped as the
            // local listing marked it.
            if (!Site_LocalDataUpload(localSitePath, ftpBlogPath, localUploadDir, localUploadFile))
            {
                return false;
            }

            SetProcessMessage("終了処理を行っています。");

            // アップロードしたファイル／ディレクトリの情報を更新する
            try
            {
                this.Refresh();
                Application.DoEvents();
                P0902Logic logic = new P0902Logic();
                // The blog lists are saved through their own record call, separate from the site
                // upload record.
                logic.SetSiteFileInfoBlog(localUploadDir, localUploadFile);
            }
            catch (Exception ex)
            {
                ShowErrorMsg(ex);
                return false;
            }
            ftpProcess.DoClose();
            CountupProgressValue();
            return true;
        }
        #endregion

        /// <summary>
        /// ローカルの指定サイトのコンテンツを削除する
        /// </summary>
        private bool LocalDelete()
        {
            // Two local trees under the site path: "local", minus its img and doc folders, and
            // "server", listed without exclusions.
            P0902List localDir = new P0902List();
            P0902List localFile = new P0902List();
            P0902List localServerDir = new P0902List();
            P0902List localServerFile = new P0902List();

            // localSitePath ends with a separator, so these are sibling folders such as
            // "C:\work\site\server" and "C:\work\site\local".
            string localServerSitePath = localSitePath + "server";
            string localLocalSitePath = localSitePath + "local";

            SetProcessMessage("ローカルデータ削除開始");

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            // ローカルのファイルリスト取得
            SetProcessMessage("削除するファイルを確認しています。");
            long localSize = 0;
            long localServerSize = 0;
            try
            {
                // Exclusions are anchored regex patterns. The placeholder has no regex
                // metacharacters, so it survives Regex.Escape and is then swapped for the folder
                // name: "C:\work\site\local" gives "^(C:\\work\\site\\local\\img).*$".
                List<string> excludePath = new List<string> { };
                excludePath.Add(("^(" + Regex.Escape(localLocalSitePath + Path.DirectorySeparatorChar + REPLACE_STRING_DIR) + ").*$").Replace(REPLACE_STRING_DIR, "img")); // img dirを除外パスに追加
                excludePath.Add(("^(" + Regex.Escape(localLocalSitePath + Path.DirectorySeparatorChar + REPLACE_STRING_DIR) + ").*$").Replace(REPLACE_STRING_DIR, "doc")); // doc dirを除外パスに追加
                FTPProcess.GetLocalDirectoryFileDesc(localLocalSitePath, ref localSize, localDir, localFile, excludePath);
                CountupProgressValue();
                if (cancelFlg) return false;

                // The server tree is listed with no exclusion list (null).
                FTPProcess.GetLocalDirectoryFileDesc(localServerSitePath, ref localServerSize, localServerDir, localServerFile, null);
                CountupProgressValue();
                if (cancelFlg) return false;
            }
            catch (Exception ex)
            {
                log.Error(ex.Message);
                return false;
            }

            // 削除するファイルがない場合は終了
            if (localDir.Count + localFile.Count + localServerDir.Count + localServerFile.Count == 0)
            {
                // Nothing to delete counts as success here, unlike an empty upload.
                AppendLog("削除するファイルはありません。");
                return true;
            }

            // プログレスバーの設定
            this.pgbProcess.Maximum = this.pgbProcess.Value + localDir.Count + localFile.Count + localServerDir.Count + localServerFile.Count;

            if (cancelFlg) return false;

            // ローカル上のファイル／ディレクトリを削除する
            try
            {
                // Exceptions from the File and Directory calls inside Local_DataDelete are logged
                // here and turn into false.
                if (!Local_DataDelete(localDir, localFile))
                {
                    return false;
                }
                if (!Local_DataDelete(localServerDir, localServerFile))
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                log.Error(ex.Message);
                return false;
            }

            CountupProgressValue();
            return true;
        }

        /// <summary>
        /// 未使用ファイル調査を行う
        /// </summary>
        public bool UnusedFileResearch(P0902List unusedFileList)
        {
            // Public so it can also run outside RunProcess; it creates the FTP object itself if
            // needed and fills the caller's list with server files under the live www and ssl
            // roots that have no matching server path in the stored upload record for TargetSite.
            P0902List serverHtmlDir = new P0902List();
            P0902List serverHtmlFile = new P0902List();
            P0902List serverSslDir = new P0902List();
            P0902List serverSslFile = new P0902List();

            SetProcessMessage("未使用ファイル調査開始");

            // 進捗バーの設定
            pgbProcess.Maximum = 100;
            pgbProcess.Minimum = 0;
            pgbProcess.Value = 0;

            this.InitFtpControl();

            // ダウンロードに使用していいパス情報を取得
            GetAllowList(true);
            // Only the directory allow list is loaded; files are admitted by these patterns one
            // level under each live root: "^/www/[^/]*$" admits "/www/index.html" but not
            // "/www/img/a.png".
            ftpProcess.AddAllowPath("^" + Regex.Escape(ftpHtmlPath) + @"/[^/]*$");  // 直下のファイルを許可
            // An empty SSL root gets no pattern, since Regex.Escape of an empty string would give
            // "^/[^/]*$", matching names directly under "/".
            if (!string.IsNullOrEmpty(ftpSslPath))
            {
                ftpProcess.AddAllowPath("^" + Regex.Escape(ftpSslPath) + @"/[^/]*$");
            }

            ftpProcess.ClearExcludePath(); // 除外パスをクリア
            ftpProcess.AddExcludePath(ftpBlogPath); // ブログサイトディレクトリをダウンロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestHtmlPath); // ステージングサイトwwwディレクトリをダウンロードの対象外にする
            ftpProcess.AddExcludePath(ftpTestSslPath); // ステージングサイトsslディレクトリをダウンロードの対象外にする

            // 最終保管ファイル取得
            SetProcessMessage("アップロード済みのファイルを確認しています。");
            // The record is read before connecting, so a failure to load it ends the scan without
            // touching the server.
            P0902List lastUploadList;
            try
            {
                P0902Logic logic = new P0902Logic();
                lastUploadList = logic.GetSiteFileInfo(TargetSite);
            }
            catch (Exception ex)
            {
                ShowErrorMsg(ex);
                return false;
            }

            // サーバ接続
            SetProcessMessage("サーバ上のファイルを確認しています。");
            if (!ServerConnect())
            {
                return false;
            }
            if (!ftpProcess.DoUmask(FTP_UMASK))
            {
                return false;
            }

            // サーバのアップロード対象ファイルリスト取得
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpHtmlPath, serverHtmlDir, serverHtmlFile))
            {
                return false;
            }
            if (!ftpProcess.GetServerDirectoryFileDesc(this.ftpSslPath, serverSslDir, serverSslFile))
            {
                return false;
            }
            CountupProgressValue();

            // The connection is closed as soon as both listings are in; the comparison below works
            // on the lists alone.
            ftpProcess.DoClose();

            // 未使用ファイルリストアップ
            if (unusedFileList == null)
            {
                // A null argument gets a fresh list that only this call can see; RunProcess always
                // passes one it also keeps in FileList.
                unusedFileList = new P0902List();
            }
            // Cleared so repeated scans into the same list do not accumulate entries.
            unusedFileList.Clear();
            if (!SetUnusedFileList(serverHtmlFile, lastUploadList, unusedFileList))
            {
                return false;
            }
            if (!SetUnusedFileList(serverSslFile, lastUploadList, unusedFileList))
            {
                return false;
            }

            SetProcessMessage("処理は正常に終了しました。");
            return true;
        }
        /// <summary>
        /// 検索サイトサーバ接続処理
        /// </summary>
        private bool ServerConnect()
        {
            // 暗号化接続サーバ接続チェック
            if (!this.ftpProcess.DoNoop())
            {
                // A NOOP is the connectivity probe; a failure shows E003 and every caller ends its
                // operation with false.
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.Show(MESSAGE_ID_E003);
                return false;
            }

            return true;
        }

        /// <summary>
        /// テストサイトディレクトリの削除
        /// </summary>
        /// <param name="html_dir">HTMLディレクトリ</param>
        /// <param name="ssl_dir">SSLディレクトリ</param>
        /// <returns>削除可能かを返却する</returns>
        private bool Site_TestDirDelete(string html_dir, string ssl_dir)
        {
            // ステージングhtmlディレクトリが存在するときは削除
            if (this.ftpProcess.DoCwd(html_dir))
            {
                // 先にカレントディレクトリを戻さないといけない
                if (!this.ftpProcess.DoCwd(FTP_DIR_SEPARATOR))
                {
                    return false;
                }

                // 非空ディレクトリは失敗しても無視する
                this.ftpProcess.DoRmdir(html_dir);
            }
            // ステージングsslディレクトリが存在するときは削除
            if (this.ftpProcess.DoCwd(ssl_dir))
            {
                // A successful CWD into the root is the existence test; a missing root is simply
                // skipped.
                if (!this.ftpProcess.DoCwd(FTP_DIR_SEPARATOR))
                {
                    return false;
                }
                // As with the www root, the RMD result is not checked; true only means that every
                // CWD back to "/" succeeded.
                this.ftpProcess.DoRmdir(ssl_dir);
            }
            return true;
        }

        /// <summary>
        /// サーバ上のHTML関連ファイルを削除する
        /// </summary>
        /// <param name="server_dir">サーバ上ディレクトリリストオブジェクト</param>
        /// <param name="server_file">サーバ上ファイルリストオブジェクト</param>
        /// <returns></returns>
        private bool Site_ServerDataDelete(P0902List server_dir, P0902List server_file)
        {
            // Every delete pass starts with the session at "/"; failing to get there is shown in
            // the on-screen log and ends with false.
            if (!this.ftpProcess.DoCwd(FTP_DIR_SEPARATOR))
            {
                AddFtpLog("カレントディレクトリの移動に失敗しました。");
                return false;
            }

            // サーバHTMLファイル削除
            foreach (P0902Data upfile in server_file)
            {
                // Files are deleted before directories so each directory can be empty when its RMD
                // runs; the directory list must also put children before parents.
                if (!this.ftpProcess.DoDelete(upfile.ServerFullPath))
                {
                    return false;
                }
                // Each deleted entry is one progress step, matching the counts that sized the bar.
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            // サーバHTMLディレクトリ削除
            foreach (P0902Data updir in server_dir)
            {
                if (!this.ftpProcess.DoRmdir(updir.ServerFullPath))
                {
                    return false;
                }
                CountupProgressValue();
                if (cancelFlg) return false;
            }
            return true;
        }

        /// <summary>
        /// ローカルのファイル／ディレクトリをサーバへアップロードする
        /// </summary>
        /// <param name="localPath"></param>
        /// <param name="serverPath"></param>
        /// <param name="local_dir"></param>
        /// <param name="local_file"></param>
        /// <returns></returns>
        private bool Site_LocalDataUpload(string localPath, string serverPath, P0902List local_dir, P0902List local_file)
        {
            // An empty server folder names no folder, so nothing is uploaded in its place.
            if (serverPath == string.Empty) return true;
            // The target root itself, such as a staging root removed by an earlier live upload,
            // must exist before its subfolders can be made.
            if (local_dir.Count + local_file.Count > 0 && !ftpProcess.DoMkdir(serverPath)) return false;
            // Directories run first so every folder exists before files are stored into it; within
            // the list, parents must come before children.
            foreach (P0902Data updir in local_dir)
            {
                // サーバパスの生成
                updir.ServerFullPath = CreateServerPath(localPath, serverPath, updir.LocalFullPath);
                // Entries with ProcessFlg false still get a server path and a progress step but no
                // FTP command.
                if (updir.ProcessFlg)
                {
                    // ローカルのパーミッションを取得
                    updir.Permission = FTPProcess.GetDirectoryPermission(updir.ServerFullPath);

                    // ディレクトリ作成
                    if (!ftpProcess.DoMkdir(updir.ServerFullPath))
                    {
                        return false;
                    }

                    // サーバにパーミッションを設定
                    if (!noPermission && (!this.ftpProcess.DoChmod(updir.ServerFullPath, updir.Permission)))
                    {
                        return false;
                    }
                }
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            foreach (P0902Data upfile in local_file)
            {
                // サーバパスの生成
                upfile.ServerFullPath = CreateServerPath(localPath, serverPath, upfile.LocalFullPath);
                // Files use their own TransferMode from the listing; the permission is looked up
                // by the server path just built, not the local one.
                if (upfile.ProcessFlg)
                {
                    // ローカルのパーミッションを取得
                    upfile.Permission = FTPProcess.GetFilePermission(upfile.ServerFullPath);

                    // ファイル作成
                    if (!ftpProcess.DoStore(upfile.LocalFullPath, upfile.ServerFullPath, upfile.TransferMode))
                    {
                        return false;
                    }

                    // サーバにパーミッションを設定
                    if (!noPermission && (!this.ftpProcess.DoChmod(upfile.ServerFullPath, upfile.Permission)))
                    {
                        return false;
                    }
                }
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            return true;
        }

        /// <summary>
        /// サーバ上のファイル／ディレクトリ群をローカルにダウンロードする
        /// </summary>
        /// <param name="serverPath"></param>
        /// <param name="localPath"></param>
        /// <param name="server_dir"></param>
        /// <param name="server_file"></param>
        /// <returns></returns>
        private bool Site_ServerDataDownload(string serverPath, string localPath, P0902List server_dir, P0902List server_file)
        {
            // Local folders are created in list order; Directory.CreateDirectory also makes any
            // missing parent folders, and existing folders are left alone.
            foreach (P0902Data updir in server_dir)
            {
                // ローカルパスの生成
                updir.LocalFullPath = CreateLocalPath(serverPath, localPath, updir.ServerFullPath);

                // ディレクトリ作成
                if (!Directory.Exists(updir.LocalFullPath))
                {
                    try
                    {
                        Directory.CreateDirectory(updir.LocalFullPath);
                    }
                    catch (Exception ex)
                    {
                        log.Error(ex.Message);
                        AddFtpLog("ローカルディレクトリの作成に失敗しました。");
                        return false;
                    }
                }
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            // Each file is retrieved with its own TransferMode into the mapped local path; the
            // first failed RETR ends the download with false, leaving files already fetched in
            // place.
            foreach (P0902Data upfile in server_file)
            {
                // ローカルパスの生成
                upfile.LocalFullPath = CreateLocalPath(serverPath, localPath, upfile.ServerFullPath);

                // ダウンロードを呼び出し
                if (!ftpProcess.DoRetr(upfile.ServerFullPath, upfile.LocalFullPath, upfile.TransferMode))
                {
                    return false;
                }
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            return true;
        }

        /// <summary>
        /// ローカルのHTML関連ファイル／ディレクトリ群削除
        /// </summary>
        /// <param name="local_dir"></param>
        /// <param name="local_file"></param>
        /// <returns></returns>
        private bool Local_DataDelete(P0902List local_dir, P0902List local_file)
        {
            // A read-only attribute is cleared first with XOR, which flips only that bit since it
            // was just found set; the other attributes stay as they were.
            foreach (P0902Data updir in local_file)
            {
                // read-only属性パスに対しては削除が出来ないので消す
                if ((File.GetAttributes(updir.LocalFullPath) & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                {
                    File.SetAttributes(updir.LocalFullPath, File.GetAttributes(updir.LocalFullPath) ^ FileAttributes.ReadOnly);
                }

                // ファイル削除
                File.Delete(updir.LocalFullPath);
                AppendLog("delete local file : " + updir.LocalFullPath);
                CountupProgressValue();
                if (cancelFlg) return false;
            }

            // Directories are deleted non-recursively after all files, so each must already be
            // empty; Directory.Delete throws otherwise, and LocalDelete catches it.
            foreach (P0902Data updir in local_dir)
            {
                Directory.Delete(updir.LocalFullPath, false);
                AppendLog("delete local directory : " + updir.LocalFullPath);
                CountupProgressValue();
                if (cancelFlg) return false;
            }
            return true;
        }

        /// <summary>
        /// アクセス許可設定情報取得処理
        /// </summary>
        private void GetPermissionInfo()
        {
            // ディレクトリのアクセス許可設定
            string[] lines = Resources.dir_permission.Split(_lineSeparators);
            // Each line holds two tab-separated columns; lines whose first column is empty, such
            // as a blank last line, are skipped, and column 1 is passed before column 0.
            foreach (string line in lines)
            {
                string line_del_return = line.Replace("\r", "");
                string[] items = line_del_return.Split(_itemSeparators);
                if (items != null && !string.IsNullOrEmpty(items[0]))
                {
                    FTPProcess.AddDirPermission(items[1], items[0]);
                }
            }

            // ファイルのアクセス許可設定
            string[] filelines = Resources.file_permission.Split(_lineSeparators);
            // File permissions use the same two-column format and the same skipping rule.
            foreach (string line in filelines)
            {
                string line_del_return = line.Replace("\r", "");
                string[] items = line_del_return.Split(_itemSeparators);
                if (items != null && !string.IsNullOrEmpty(items[0]))
                {
                    FTPProcess.AddFilePermission(items[1], items[0]);
                }
            }
        }

        /// <summary>
        /// ブログアップロード用アクセス許可設定情報取得処理
        /// </summary>
        private void GetBlogPermissionInfo()
        {
            // ディレクトリのアクセス許可設定
            string[] lines = Resources.blog_dir_permission.Split(_lineSeparators);
            // Same two-column format as GetPermissionInfo, read from the blog tables, with column
            // 1 passed before column 0.
            foreach (string line in lines)
            {
                string line_del_return = line.Replace("\r", "");
                string[] items = line_del_return.Split(_itemSeparators);
                FTPProcess.AddDirPermission(items[1], items[0]);
            }

            // ファイルのアクセス許可設定
            string[] filelines = Resources.blog_file_permission.Split(_lineSeparators);
            foreach (string line in filelines)
            {
                string line_del_return = line.Replace("\r", "");
                string[] items = line_del_return.Split(_itemSeparators);
                FTPProcess.AddFilePermission(items[1], items[0]);
            }
        }

        /// <summary>
        /// ダウンロード時のパスチェックを行う正規表現取得処理
        /// </summary>
        /// <param name="isDirectory">ディレクトリであるかを示すフラグ</param>
        private void GetAllowList(bool isDirectory)
        {
            // ホーム直下からのftpパス生成
            string ftpWww = Regex.Escape(ftpHtmlPath) + FTP_DIR_SEPARATOR;
            // Each live or staging root is regex-escaped and given a trailing "/" to replace the
            // placeholders; an empty SSL root becomes just "/".
            string ftpSsl = Regex.Escape(ftpSslPath) + FTP_DIR_SEPARATOR;
            string ftpWwwTest = Regex.Escape(ftpTestHtmlPath) + FTP_DIR_SEPARATOR;
            string ftpSslTest = Regex.Escape(ftpTestSslPath) + FTP_DIR_SEPARATOR;

            // ディレクトリのダウンロード許可パス取得
            if (isDirectory)
            {
                // Every non-blank template line is added twice, once for the live roots and once
                // for the staging roots: a line such as "^[@www@]img/.*$" with live root "/www"
                // yields "^/www/img/.*$" and "^/www/test_/img/.*$".
                string[] lines = Resources.allow_dir_list.Split(_lineSeparators);
                foreach (string line in lines)
                {
                    if (!string.IsNullOrEmpty(line) && line.Trim().Length > 0)
                    {
                        // ftpパスに置き換え
                        string replacePath;
                        replacePath = line.Replace(REPLACE_STRING_WWW, ftpWww); // サーバ公開中フォルダ
                        replacePath = replacePath.Replace(REPLACE_STRING_SSL, ftpSsl); // サーバ公開中独自SSLフォルダ
                        this.ftpProcess.AddAllowPath(replacePath.Trim()); // ダウンロード可能パスを追加

                        // The staging pass starts again from the raw line, not from replacePath,
                        // so the live substitution does not leak into it.
                        replacePath = line.Replace(REPLACE_STRING_WWW, ftpWwwTest); // サーバWWWテストフォルダ
                        replacePath = replacePath.Replace(REPLACE_STRING_SSL, ftpSslTest); // サーバ独自SSLテストフォルダ
                        this.ftpProcess.AddAllowPath(replacePath.Trim()); // ダウンロード可能パスを追加
                    }
                }
            }
            else
            {
                // ファイルのダウンロード許可パス取得
                string[] lines = Resources.allow_file_list.Split(_lineSeparators);
                // Files use the same two-pass replacement with the file template list.
                foreach (string line in lines)
                {
                    if (!string.IsNullOrEmpty(line) && line.Trim().Length > 0)
                    {
                        // ftpパスに置き換え
                        string replacePath;
                        replacePath = line.Replace(REPLACE_STRING_WWW, ftpWww);
                        replacePath = replacePath.Replace(REPLACE_STRING_SSL, ftpSsl);
                        this.ftpProcess.AddAllowPath(replacePath.Trim()); // ダウンロード可能パスを追加

                        replacePath = line.Replace(REPLACE_STRING_WWW, ftpWwwTest);
                        replacePath = replacePath.Replace(REPLACE_STRING_SSL, ftpSslTest);
                        this.ftpProcess.AddAllowPath(replacePath.Trim()); // ダウンロード可能パスを追加
                    }
                }
            }
        }
        
        /// <summary>
        /// ダウンロード時のパスチェックを行う正規表現取得処理
        /// </summary>
        private void GetAllowList()
        {
            // ディレクトリのダウンロード許可パス取得
            GetAllowList(true);

            // ファイルのダウンロード許可パス取得
            GetAllowList(false);
        }
        
        /// <summary>
        /// serverパスを生成する処理
        /// </summary>
        /// <param name="localPath">ローカルパス</param>
        /// <param name="serverPath">サーバパス</param>
        /// <param name="targetPath">ローカルパス</param>
        /// <returns></returns>
        private string CreateServerPath(string localPath, string serverPath, string targetPath)
        {
            // Maps a local path onto the server tree: the local root is replaced by the server
            // root plus "/", then backslashes become "/". With local root "C:\work\site\www\" and
            // server root "/www", "C:\work\site\www\img\a.png" becomes "/www/img/a.png".
            // String.Replace acts on every occurrence of the root text.
            string work_serverPath = serverPath;
            if (!work_serverPath.EndsWith(FTP_DIR_SEPARATOR))
            {
                work_serverPath += FTP_DIR_SEPARATOR; // 末尾に「/」がなければ追加
            }

            // ローカルパスをサーバ用パスに変更
            return targetPath.Replace(localPath, work_serverPath).Replace(Path.DirectorySeparatorChar.ToString(), "/");
        }

        /// <summary>
        /// ローカルパスを生成する処理
        /// </summary>
        /// <param name="serverPath">サーバパス</param>
        /// <param name="localPath">ローカルパス</param>
        /// <param name="targetPath">サーバパス</param>
        /// <returns></returns>
        private string CreateLocalPath(string serverPath, string localPath, string targetPath)
        {
            // The reverse mapping: the server root text is replaced by the local root with a
            // trailing separator, then every "/" becomes the local directory separator.
            string work_localPath = localPath;
            if (!work_localPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                work_localPath += Path.DirectorySeparatorChar; // 末尾に区切り文字がなければ追加
            }

            // サーババスをローカルパスに変更
            return targetPath.Replace(serverPath, work_localPath).Replace(FTP_DIR_SEPARATOR, Path.DirectorySeparatorChar.ToString());
        }

        /// <summary>
        /// アップロード容量のチェック
        /// </summary>
        /// <param name="uploadSize"></param>
        /// <returns></returns>
        private bool IsUploadCapacity(long uploadSize)
        {
            // Bytes are truncated to whole megabytes, then the 20 MB margin is added: 52,428,800
            // bytes is 50 MB, 70 with the margin, so a capacity of 60 fails with W015 and a
            // capacity of 70 passes.
            if ((uploadSize / 1024 / 1024 + FTP_UPLOAD_SIZE_MARGIN) > this.FtpSiteMaxCapacity)
            {
                AdvanceMessageBox msg = new AdvanceMessageBox();
                msg.Show(MESSAGE_ID_W015);
                return false;
            }

            return true;
        }

        /// <summary>
        /// アップロードファイルが更新対象かを判定する
        /// </summary>
        /// <param name="uploadList">アップロード対象の情報がセットされたファイル一覧</param>
        /// <param name="lastUploadList">最前アップロードの情報がセットされたファイル一覧</param>
        private void SetUploadFileFlg(P0902List uploadList, P0902List lastUploadList)
        {
            // 最前アップロードしたファイルがない場合は、アップロード対象のファイルはすべて対象とする
            if (lastUploadList.Count == 0)
            {
                // With no stored record every entry keeps the ProcessFlg it got from the listing.
                return;
            }

            // アップロードファイルが更新対象かを判定する
            foreach (P0902Data upFile in uploadList)
            {
                // ファイル・リンク以外は対象外
                if (upFile.Type != EntryType.File && upFile.Type != EntryType.Link) continue;

                // 最前アップロードにファイルが存あるかチェック
                foreach (P0902Data lastFile in lastUploadList)
                {
                    // Matching is by local full path; a file missing from the record keeps its
                    // listing flag, and the first match decides because of the break.
                    if (lastFile.LocalFullPath == upFile.LocalFullPath)
                    {
                        // ファイルサイズ・更新日が合致していない場合は、アップロード対象となる
                        if (lastFile.FileSize != upFile.FileSize || lastFile.LastUpdate != upFile.LastUpdate)
                        {
                            upFile.ProcessFlg = true;
                        }
                        else
                        {
                            // ファイルサイズ・更新日が合致している場合は、アップロード対象外となる
                            upFile.ProcessFlg = false;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// 未使用ファイルをリストアップする
        /// </summary>
        /// <param name="lastUploadList">最終アップロードの情報がセットされたファイル一覧</param>
        /// <param name="server_file">サーバ上を探し出したファイル一覧</param>
        /// <param name="unusedFileList">未使用ファイル</param>
        /// <returns></returns>
        private bool SetUnusedFileList(P0902List server_file, P0902List lastUploadList, P0902List unusedFileList)
        {
            // サーバ上に存在するファイルが未使用ファイルかを判定する
            foreach (P0902Data upFile in server_file)
            {
                // ファイル・リンク以外は対象外
                if (upFile.Type != EntryType.File && upFile.Type != EntryType.Link) continue;

                // 最終アップロードにファイルが存あるかチェック
                bool isUnused = false;
                // Server files are matched by server full path against the record; isUnused turns
                // true when a match is found, and only entries where it stays false are added to
                // the result. Directories and other non-file entries are ignored.
                foreach (P0902Data lastFile in lastUploadList)
                {
                    if (lastFile.ServerFullPath == upFile.ServerFullPath)
                    {
                        isUnused = true;
                        break;
                    }
                }

                // 使用ファイルでないなら、未使用ファイルのリストに登録
                if (!isUnused)
                {
                    unusedFileList.Add(upFile);
                }

                // The cancel check runs after each file, so a cancelled scan returns false with a
                // partial list.
                if (cancelFlg) return false;
            }
            return true;
        }
        /// <summary>
        /// サイトバージョンの整合性をチェックする
        /// </summary>
        /// <returns>true:整合  false:不整合</returns>
        private bool IsAllowSiteVersion()
        {
            // サーバのサイトバージョンをダウンロード
            string serverPath = this.ftpHtmlPath + FTP_DIR_SEPARATOR + SITE_VERSION_FILE_PATH + SITE_VERSION_FILE;
            // The version file is fetched in ASCII mode from "<live
            // root>/cgi-bin/config_data.cgi", e.g. "/www/cgi-bin/config_data.cgi", and saved
            // directly in the local site folder.
            string localPath = this.localSitePath + SITE_VERSION_FILE;
            if (!this.ftpProcess.DoRetr(serverPath, localPath, P0902List.TRANSFER_MODE.ASCII))
            {
                return false;
            }

            // サイトバージョンチェック
            if (!File.Exists(localPath))
            {
                // A missing local copy after a reported success also counts as a mismatch.
                return false;
            }

            // バージョン不一致
            return B0201.SiteVersionCheck(localPath);
        }        
        #endregion

        #region Windows.Formデザイナで生成されたコード
        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            // The component container is disposed only when called with disposing true; the base
            // form then releases the controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.txbLog = new System.Windows.Forms.TextBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.pgbProcess = new System.Windows.Forms.ProgressBar();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblRate = new System.Windows.Forms.Label();
            this.lblProcess = new System.Windows.Forms.Label();
            this.lblTransferSize = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // txbLog
            // 
            this.txbLog.BackColor = System.Drawing.SystemColors.Control;
            this.txbLog.Location = new System.Drawing.Point(19, 112);
            this.txbLog.MaxLength = 2147483645;
            this.txbLog.Multiline = true;
            this.txbLog.Name = "txbLog";
            this.txbLog.ReadOnly = true;
            this.txbLog.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txbLog.Size = new System.Drawing.Size(498, 206);
            this.txbLog.TabIndex = 0;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(437, 324);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(80, 27);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "キャンセル";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // pgbProcess
            // 
            this.pgbProcess.Location = new System.Drawing.Point(19, 83);
            this.pgbProcess.Name = "pgbProcess";
            this.pgbProcess.Size = new System.Drawing.Size(498, 23);
            this.pgbProcess.TabIndex = 2;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Location = new System.Drawing.Point(16, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(262, 14);
            this.lblTitle.TabIndex = 3;
            this.lblTitle.Text = "サイトのデータをサーバへアップロードしています。";
            // 
            // lblRate
            // 
            this.lblRate.AutoSize = true;
            this.lblRate.Location = new System.Drawing.Point(16, 53);
            this.lblRate.Name = "lblRate";
            this.lblRate.Size = new System.Drawing.Size(113, 14);
            this.lblRate.TabIndex = 4;
            this.lblRate.Text = "転送率：36 % 完了";
            // 
            // lblProcess
            // 
            this.lblProcess.Location = new System.Drawing.Point(147, 53);
            this.lblProcess.Name = "lblProcess";
            this.lblProcess.Size = new System.Drawing.Size(370, 14);
            this.lblProcess.TabIndex = 5;
            // 
            // lblTransferSize
            // 
            this.lblTransferSize.AutoSize = true;
            this.lblTransferSize.Location = new System.Drawing.Point(16, 331);
            this.lblTransferSize.Name = "lblTransferSize";
            this.lblTransferSize.Size = new System.Drawing.Size(181, 14);
            this.lblTransferSize.TabIndex = 4;
            this.lblTransferSize.Text = "転送サイズ合計：1259863 byte";
            // 
            // P0902
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
            this.ClientSize = new System.Drawing.Size(535, 362);
            this.ControlBox = false;
            this.Controls.Add(this.lblProcess);
            this.Controls.Add(this.lblTransferSize);
            this.Controls.Add(this.lblRate);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.pgbProcess);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.txbLog);
            this.Name = "P0902";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "データ転送中";
            this.Shown += new System.EventHandler(this.P0902_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.P0902_FormClosing);
            this.Load += new System.EventHandler(this.P0902_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Controls built by InitializeComponent; InitControl replaces their sample texts at load,
        /// and the form has no control box, so btnCancel is the visible way to close it.
        /// </summary>
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ProgressBar pgbProcess;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label lblRate;
        private System.Windows.Forms.TextBox txbLog;
        private System.Windows.Forms.Label lblProcess;
        private Label lblTransferSize;
        #endregion
    }
}
