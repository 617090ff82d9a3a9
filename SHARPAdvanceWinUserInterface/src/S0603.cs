/*
 * Shows and saves the site's server settings: site name, folder, FTP, HTML and SSL locations, Perl
 * and Sendmail paths, capacity and mail address. On load it fills the controls from
 * S0603Logic.GetServerData, keeps copies of several loaded values, and treats an empty folder name
 * as a new site. Saving can start from the settings button, from the overriding SaveData, or from
 * form closing. Each path validates with IsValidData and then runs UpdateMail, DeleteSiteFile,
 * SaveSetting and the scheduler on one AdvanceDataAcccessUtil, rolling back on failure. It then
 * builds or renames the site folder, logs the settings, and tells the MDI parent the site name.
 * The shared flags IsNewSite and IsUpdateMail drive prompts and log text, so callers reset them
 * only after logging.
 */
using System;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.DataMapping.System;
using System.Data.Common;
using System.IO;
using System.Text.RegularExpressions;

namespace SHARP.Advance.Win.UserInterface
{
    /// <summary>
    /// サイト設定画面クラス
    /// </summary>
    public partial class S0603 : BaseSubForm
    {
        #region ---------- Variable ----------

        /// <summary>
        /// Subfolder names under SystemFolder: sys/setup is the template copied for a new site,
        /// site/&lt;folder&gt; holds each site, and backup/&lt;folder&gt; is moved along when a
        /// site folder is renamed.
        /// </summary>
        private const string FOLDER_NAME_SYS = "sys";
        private const string FOLDER_NAME_SITE = "site";
        private const string FOLDER_NAME_BACKUP = "backup";
        private const string FOLDER_NAME_SETUP = "setup";

        /// <summary>
        /// Message ids passed to AdvanceMessageBox.Show: I001 after a save, Q005 before saving on
        /// close, and Q028 before changing the master mail address.
        /// </summary>
        public const string MESSAGE_ID_I001 = "I001";
        public const string MESSAGE_ID_Q005 = "Q005";
        public const string MESSAGE_ID_Q028 = "Q028";
        public const string MESSAGE_ID_W003 = "W003";

        /// <summary>
        /// Created in the constructor for this class's type. Every catch block in this form writes
        /// to it.
        /// </summary>
        private Logging log;

        /// <summary>
        /// Folder name as it was at load, or after the last SaveData. An empty value makes
        /// MakeSiteFolder copy the setup template. Otherwise a differing name triggers a rename of
        /// site/&lt;OriginFolderName&gt;.
        /// </summary>
        private string OriginFolderName = string.Empty;

        /// <summary>
        /// Parent of the application base directory. DirectoryInfo ignores the trailing separator,
        /// so a base of C:\App\bin\ gives C:\App. The sys, site and backup folders are resolved
        /// under it.
        /// </summary>
        private string SystemFolder = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory).Parent.FullName;

        // 新規 or 更新
        private bool IsNewSite = false;
        // 初期値保管用
        private string initMailAddress = string.Empty;
        private string initFolderName = string.Empty;
        private string initFTPAddress = string.Empty;
        private string initHTMLHostInitialFolder = string.Empty;
        private string initSSLHostInitialFolder = string.Empty;
        /// <summary>
        /// Set when the master mail address was rewritten in this save. OutputServerDataLog reads
        /// it, and each save path clears it after logging.
        /// </summary>
        private bool IsUpdateMail = false;

        #endregion

        #region ---------- Method ----------

        /// <summary>
        /// constructor
        /// </summary>
        public S0603()
        {
            InitializeComponent();

            // GetCurrentMethod here is the constructor, so DeclaringType is S0603 and the logger
            // is keyed by this form's type.
            log = new Logging(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType);
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 画面Load前処理
        /// </summary>
        private void S0603_Load(object sender, EventArgs e)
        {
            try
            {
                // Reads the stored server settings. Any exception, including one from filling the
                // controls, is caught below and only logged and reported.
                S0603Data dto = S0603Logic.GetServerData();

                this.txbSiteName.Text = dto.SiteName;
                this.txbFolderName.Text = dto.FolderName;
                this.txbFTPAddress.Text = dto.FTPAddr;
                this.txbHTMLHostInitialFolder.Text = dto.HTMLInitFolder;
                this.txbHTMLAddress.Text = dto.URL;
                this.txbPerlPath.Text = dto.PerlPath;
                this.txbSendMailPath.Text = dto.SendmailPath;
                this.txbFTPID.Text = dto.FTPID;
                this.txbPassword.Text = dto.PASSWD;
                this.ckbSSLUse.Checked = dto.SSLUse;
                this.txbSSLHostInitialFolder.Text = dto.SSLInitFolder;
                this.txbSSLSiteAddress.Text = dto.SSLSiteAddr;
                // The two SSL fields are editable only while SSL use is checked. This mirrors
                // ckbSSLUse_CheckedChanged for the value just loaded.
                this.txbSSLHostInitialFolder.Enabled = this.ckbSSLUse.Checked;
                this.txbSSLSiteAddress.Enabled = this.ckbSSLUse.Checked;
                // The loaded capacity replaces the designer default of 99999999.
                this.uneSiteMaxCapacity.Value = dto.MaxCapaSite;
                this.txbMailAddress.Text = dto.MailAddress; 
                
                // 初期値保管
                initMailAddress = dto.MailAddress;
                // These copies are what UpdateMail and DeleteSiteFile compare against. SaveSetting
                // refreshes them after each save.
                initFolderName = dto.FolderName;
                initFTPAddress = dto.FTPAddr;
                initHTMLHostInitialFolder = dto.HTMLInitFolder;
                initSSLHostInitialFolder = dto.SSLInitFolder;

                // フォーム編集フラグリセット
                AdvanceProperties.IsEditedSubForm = false;

                // The flag reset above must come after filling the controls, because every Text
                // and Checked assignment fires SettingValueChanged or ckbSSLUse_CheckedChanged and
                // sets the flag. An empty loaded folder name is what marks the site as new.
                OriginFolderName = this.txbFolderName.Text;
                if (OriginFolderName == "")
                {
                    IsNewSite = true;
                    // Cancel時はNOに見えないように
                    AdvanceProperties.IsEditedSubForm = true;
                }
            }
            catch (Exception ex)
            {
                // A load failure leaves the controls partly filled and the flags at their field
                // defaults. The form stays open.
                log.Error(ex);
                AdvanceMessageBox amb = new AdvanceMessageBox();
                amb.ShowUnKnownError();
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 変更した場合、FormEditedFlagを更新。
        /// </summary>
        private void SettingValueChanged(object sender, EventArgs e)
        {
            // Shared TextChanged and ValueChanged handler for every text box, the capacity editor
            // and the form itself. It only raises the edit flag checked on close.
            AdvanceProperties.IsEditedSubForm = true;
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 設定保存ボタン押下処理
        /// </summary>
        private void btnSettingSave_Click(object sender, EventArgs e)
        {
            try
            {
                // The bool result is not used here. A validation failure has already shown its
                // warning and focused the field.
                this.SaveData();
            }
            catch (Exception ex)
            {
                // Also catches exceptions rethrown from SaveData after its rollback.
                log.Error(ex);
                AdvanceMessageBox amb = new AdvanceMessageBox();
                amb.ShowUnKnownError();
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 画面Close前処理
        /// </summary>
        private void S0603_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                AdvanceMessageBox amb = new AdvanceMessageBox();
                // For a new site, closing always tries a full save without asking Q005. An invalid
                // entry keeps the form open, so a new site cannot be closed without valid
                // settings.
                if (IsNewSite == true)
                {
                    if (this.IsValidData() == true)
                    {
                        AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();

                        try
                        {
                            // Mail update, file deletion, setting save and scheduling all share
                            // this one dac. Any failure among them rolls all of them back
                            // together.
                            dac.BeginTrans();

                            // マスタ(マイドメイン)＞メールアドレス設定更新
                            this.UpdateMail(dac);

                            // サイト更新時、不要ファイル削除
                            this.DeleteSiteFile(dac);

                            // Insert / Update
                            this.SaveSetting(dac);

                            // スケジューラー起動
                            JobSchedule js = new JobSchedule();
                            // The scheduler receives the same dac, so it runs inside the open
                            // transaction.
                            js.Schedule("S0603", dac);
                        }
                        catch (Exception error)
                        {
                            // The rollback is attempted only if the transaction is still open. The
                            // exception is then rethrown to the outer catch, which logs it;
                            // e.Cancel is not set there.
                            if (dac.IsTransaction() == true)
                            {
                                dac.Rollback();
                            }
                            throw (error);
                        }

                        // フォルダの構築
                        this.MakeSiteFolder();

                        // サーバー設定情報をログに出力
                        this.OutputServerDataLog();

                        // As in SaveData, the parent is told the saved site name.
                        IFormParent fp = (IFormParent)base.MdiParent;
                        fp.SetSiteName(txbSiteName.Text);

                        amb.Show(MESSAGE_ID_I001);
                        
                        // フラグ初期化
                        IsNewSite = false;
                        // IsNewSite is cleared only after OutputServerDataLog has used it to
                        // choose the [新規作成] header.
                        IsUpdateMail = false;
                    }
                    else
                    {
                        // 入力チェックでエラーの場合は画面を閉じない
                        e.Cancel = true;
                    }
                }
                // 更新
                else
                {
                    // For an existing site, an unedited form closes with no prompt and no save.
                    if (AdvanceProperties.IsEditedSubForm)
                    {
                        // Q005 answers map as follows: Yes validates and saves, No discards edits
                        // and closes, and Cancel keeps the form open.
                        switch (amb.Show(MESSAGE_ID_Q005))
                        {
                            case DialogResult.Yes:

                                // 入力チェック
                                if (this.IsValidData() == true)
                                {
                                    AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();

                                    try
                                    {
                                        dac.BeginTrans();

                                        // マスタ(マイドメイン)＞メールアドレス設定更新
                                        this.UpdateMail(dac);

                                        // サイト更新時、不要ファイル削除
                                        this.DeleteSiteFile(dac);

                                        // Insert / Update
                                        this.SaveSetting(dac);

                                        // スケジューラー起動
                                        JobSchedule js = new JobSchedule();
                                        js.Schedule("S0603", dac);
                                    }
                                    catch (Exception error)
                                    {
                                        if (dac.IsTransaction() == true)
                                        {
                                            dac.Rollback();
                                        }
                                        throw (error);
                                    }

                                    // フォルダの構築
                                    this.MakeSiteFolder();

                                    // サーバー設定情報をログに出力
                                    this.OutputServerDataLog();

                                    IFormParent fp = (IFormParent)base.MdiParent;
                                    fp.SetSiteName(txbSiteName.Text);

                                    amb.Show(MESSAGE_ID_I001);

                                    // フラグ初期化
                                    IsUpdateMail = false;
                                }
                                else
                                {
                                    // 入力チェックでエラーの場合は画面を閉じない
                                    e.Cancel = true;
                                }
                                break;
                            // The flag is cleared so this discard is not mistaken for pending
                            // edits later.
                            case DialogResult.No:
                                // 無視して閉じる場合
                                AdvanceProperties.IsEditedSubForm = false;

                                break;
                            case DialogResult.Cancel:
                                // キャンセルして閉じない場合
                                e.Cancel = true;

                                break;
                        }
                    }
                }
            }
            catch (Exception error)
            {
                log.Error(error);
                AdvanceMessageBox amb = new AdvanceMessageBox();
                amb.ShowUnKnownError();
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// sslの使用　変更処理
        /// </summary>
        private void ckbSSLUse_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // Toggling SSL counts as an edit even when no SSL text changes. The SSL fields
                // follow the box, and IsValidData checks them only while it is checked.
                AdvanceProperties.IsEditedSubForm = true;
                this.txbSSLHostInitialFolder.Enabled = this.ckbSSLUse.Checked;
                this.txbSSLSiteAddress.Enabled = this.ckbSSLUse.Checked;
            }
            catch (Exception ex)
            {
                log.Error(ex);
                AdvanceMessageBox amb = new AdvanceMessageBox();
                amb.ShowUnKnownError();
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 最上部のボタンの保存ボタン押下処理
        /// </summary>
        public override bool SaveData()
        {
            // Entry point for the toolbar save and for btnSettingSave_Click. It returns false
            // without touching data when validation fails.
            if (this.IsValidData() == true)
            {
                AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();

                try
                {
                    // The order is fixed. UpdateMail may prompt and DeleteSiteFile compares
                    // against the stored initial values, so both run before SaveSetting overwrites
                    // those values.
                    dac.BeginTrans();

                    // マスタ(マイドメイン)＞メールアドレス設定更新
                    this.UpdateMail(dac);

                    // サイト更新時、不要ファイル削除
                    this.DeleteSiteFile(dac);

                    // Insert / Update
                    this.SaveSetting(dac);

                    // スケジューラー起動
                    JobSchedule js = new JobSchedule();
                    // Exceptions from any step up to here trigger the rollback below.
                    js.Schedule("S0603", dac);
                }
                catch (Exception ex)
                {
                    // After a rollback the exception is rethrown, and the folder, log and parent
                    // steps below never run.
                    if (dac.IsTransaction() == true)
                    {
                        dac.Rollback();
                    }
                    throw (ex);
                }

                // フォルダの構築
                this.MakeSiteFolder();

                // サーバー設定情報をログに出力
                this.OutputServerDataLog();

                // MdiParent is cast to IFormParent, so this form is expected to be shown as an MDI
                // child of such a parent.
                IFormParent fp = (IFormParent)base.MdiParent;
                fp.SetSiteName(txbSiteName.Text);

                AdvanceMessageBox amb = new AdvanceMessageBox();
                amb.Show(MESSAGE_ID_I001);

                // This must follow MakeSiteFolder, which still needs the old name to pick copy or
                // rename. Afterwards the stored folder is the base for the next rename and for the
                // existence check in IsValidData.
                OriginFolderName = this.txbFolderName.Text;

                // フラグ初期化
                IsNewSite = false;
                IsUpdateMail = false;

                // Returns true only after the database steps, the folder build, the log and the
                // I001 message have all completed.
                return true;
            }
            else return false;
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 画面の入力チェック
        /// </summary>
        /// <returns>判定</returns>
        private bool IsValidData()
        {
            // Checks fields in screen order and stops at the first failure. That field gets a
            // warning built from its label and rules, is focused with its text selected, and false
            // is returned.
            string[] para;
            string dstFolder = string.Empty;

            //サイト名
            if (string.IsNullOrEmpty(this.txbSiteName.Text) == true
                || !S0603Logic.CheckSiteNameRepetition(this.txbSiteName.Text))
            {
                // Reached when the site name is empty, or when S0603Logic.CheckSiteNameRepetition
                // returns false for it.
                para = new string[]{
                    this.lblSiteName.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・既に使用されているサイト名は使用できません。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbSiteName.Focus();
                this.txbSiteName.SelectAll();
                return false;
            }

            // フォルダ名
            dstFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_SITE + Path.DirectorySeparatorChar + this.txbFolderName.Text;
            // The pattern allows letters, digits and the ASCII symbols except " * / : < > ? |; a
            // name made only of backslashes is rejected by the next pattern. An existing
            // site/<name> folder counts as taken only when the name differs from OriginFolderName,
            // so an unchanged name does not collide with itself.
            if (string.IsNullOrEmpty(this.txbFolderName.Text) == true
                || !Regex.IsMatch(this.txbFolderName.Text, @"^[!-!;-;=-={-{@-@}-}~-~#-)+-.[-`a-zA-Z0-9]+$")
                || Regex.IsMatch(this.txbFolderName.Text, @"^[\\]+$")
                || (this.txbFolderName.Text != OriginFolderName && Directory.Exists(dstFolder)))
            {
                para = new string[]{
                    this.lblFolderName.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・\\ / : * ? \" < > | は使えません。" + "\n・既に使用されているフォルダ名は使えません。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbFolderName.Focus();
                this.txbFolderName.SelectAll();
                return false;
            }

            // FTPアドレス
            if (string.IsNullOrEmpty(this.txbFTPAddress.Text) == true
                    || !Regex.IsMatch(this.txbFTPAddress.Text, "^[!-~]+$"))
            {
                // Reached when the FTP address is empty or holds anything outside printable ASCII
                // ! to ~, such as a space or a full-width character.
                para = new string[]{
                    this.lblFTPAddress.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbFTPAddress.Focus();
                this.txbFTPAddress.SelectAll();
                return false;
            }

            // HTMLのホストの初期フォルダ
            if (string.IsNullOrEmpty(this.txbHTMLHostInitialFolder.Text) == true
                || !Regex.IsMatch(this.txbHTMLHostInitialFolder.Text, "^[!-~]+$")
                || (this.txbHTMLHostInitialFolder.Text + "/").Substring(0, (this.txbHTMLHostInitialFolder.Text + "/").IndexOf("/")) != "www"
                || this.txbHTMLHostInitialFolder.Text.EndsWith("/")
                )
            {
                para = new string[]{
                    this.lblHTMLHostInitialFolder.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。\n・最初に www を入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbHTMLHostInitialFolder.Focus();
                this.txbHTMLHostInitialFolder.SelectAll();
                return false;
            }

            // HTMLアドレスをhttpから記入
            if (string.IsNullOrEmpty(this.txbHTMLAddress.Text) == true
                || !Regex.IsMatch(this.txbHTMLAddress.Text, "^[!-~]+$")
                || this.txbHTMLAddress.Text.EndsWith("/")
                || !this.txbHTMLAddress.Text.StartsWith("http://")
                )
            {
                para = new string[]{
                    this.lblHTMLAddress.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。" + "\n・最初に http:// を入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbHTMLAddress.Focus();
                this.txbHTMLAddress.SelectAll();
                return false;
            }

            // Perlのパス
            if (string.IsNullOrEmpty(this.txbPerlPath.Text) == true
                || !Regex.IsMatch(this.txbPerlPath.Text, "^[!-~]+$")
                || this.txbPerlPath.Text.EndsWith("/"))
            {
                // Reached when the Perl path is empty, not printable ASCII, or ends with "/".
                para = new string[]{
                    this.lblPerlPath.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbPerlPath.Focus();
                this.txbPerlPath.SelectAll();
                return false;
            }

            // Sendmailのパス
            if (string.IsNullOrEmpty(this.txbSendMailPath.Text) == true
                || !Regex.IsMatch(this.txbSendMailPath.Text, "^[!-~]+$")
                || this.txbSendMailPath.Text.EndsWith("/"))
            {
                // Reached when the Sendmail path is empty, not printable ASCII, or ends with "/".
                para = new string[]{
                    this.lblSendMailPath.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbSendMailPath.Focus();
                this.txbSendMailPath.SelectAll();
                return false;
            }

            // FTP ID
            if (string.IsNullOrEmpty(this.txbFTPID.Text) == true
                || !Regex.IsMatch(this.txbFTPID.Text, "^[!-~]+$"))
            {
                // Reached when the FTP ID is empty or not printable ASCII.
                para = new string[]{
                    this.lblFTPID.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbFTPID.Focus();
                this.txbFTPID.SelectAll();
                return false;
            }

            // パスワード
            if (string.IsNullOrEmpty(this.txbPassword.Text) == true
                || !Regex.IsMatch(this.txbPassword.Text, "^[!-~]+$"))
            {
                // Reached when the password is empty or not printable ASCII.
                para = new string[]{
                    this.lblPassword.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbPassword.Focus();
                this.txbPassword.SelectAll();
                return false;
            }

            // SSLを使用する場合
            if (this.ckbSSLUse.Checked == true)
            {
                // SSLのホストの初期フォルダ
                if (string.IsNullOrEmpty(this.txbSSLHostInitialFolder.Text) == true
                    || !Regex.IsMatch(this.txbSSLHostInitialFolder.Text, "^[!-~]+$")
                    || (this.txbSSLHostInitialFolder.Text + "/").Substring(0, (this.txbSSLHostInitialFolder.Text + "/").IndexOf("/")) != "ssl"
                    || this.txbSSLHostInitialFolder.Text.EndsWith("/")
                    )
                {
                    // Checked only while SSL is in use. The rules match the HTML folder check with
                    // ssl as the first segment, so ssl/shop passes and sslx/shop fails.
                    para = new string[]{
                        this.lblSSLHostInitialFolder.Text,
                        "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。\n・最初に ssl を入力してください。"};
                    S0603Logic.ShowWarningMessage(para);
                    this.txbSSLHostInitialFolder.Focus();
                    this.txbSSLHostInitialFolder.SelectAll();
                    return false;
                }

                // SSLアドレス
                if (string.IsNullOrEmpty(this.txbSSLSiteAddress.Text) == true
                    || !Regex.IsMatch(this.txbSSLSiteAddress.Text, "^[!-~]+$")
                    || this.txbSSLSiteAddress.Text.EndsWith("/")
                    || !this.txbSSLSiteAddress.Text.StartsWith("https://")
                    )
                {
                    para = new string[]{
                        this.lblSSLSiteAddress.Text,
                        "\n" + "・必ず入力してください。" + "\n" + "・半角英数字および記号で入力してください。" + "\n・最後に\"/\"は使えません。" + "\n・最初に https:// を入力してください。"};
                    S0603Logic.ShowWarningMessage(para);
                    this.txbSSLSiteAddress.Focus();
                    this.txbSSLSiteAddress.SelectAll();
                    return false;
                }
            }

            // サイトの最大容量
            if (this.uneSiteMaxCapacity.Value == null 
                || this.uneSiteMaxCapacity.Value == System.DBNull.Value
            )
            {
                // The editor is nullable and may hold null or DBNull when cleared. Its 0 to
                // 99999999 range already bounds any entered number.
                para = new string[]{
                    this.lblSiteMaxCapacity.Text,
                    "\n" + "・必ず入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.uneSiteMaxCapacity.Focus();
                this.uneSiteMaxCapacity.SelectAll();
                return false;
            }

            // メールアドレス
            if (string.IsNullOrEmpty(this.txbMailAddress.Text) == true
                || AdvanceUtil.IsValidEmail(this.txbMailAddress.Text) == false)
            {
                // The final check passes the text to AdvanceUtil.IsValidEmail.
                para = new string[]{
                    this.lblMailAddress.Text,
                    "\n" + "・必ず入力してください。" + "\n" + "・メールアドレスの形式で入力してください。"};
                S0603Logic.ShowWarningMessage(para);
                this.txbMailAddress.Focus();
                this.txbMailAddress.SelectAll();
                return false;
            }

            return true;
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// マスタ(マイドメイン)＞メールアドレス設定更新
        /// </summary>
        /// <param name="dac">トランザクション</param>
        private void UpdateMail(AdvanceDataAcccessUtil dac)
        {
            // 新規サイト登録時、メールアドレスを変更した場合は専用メッセージを出さない
            if (IsNewSite == true)
            {
                // For a new site the master address is updated without asking Q028, even when the
                // address was not changed.
                S0603Logic.UpdateMailAddress(this.txbMailAddress.Text, dac);
                
                IsUpdateMail = true;

                return;
            }

            // サーバー設定情報の初期値と比較して同じ場合は処理しない
            if (initMailAddress.Trim() == this.txbMailAddress.Text.Trim())
            {
                // The comparison ignores surrounding spaces, so " a@b " against "a@b" skips the
                // update and the prompt.
                return;
            }

            // マスタを変更の有無を確認
            AdvanceMessageBox amb = new AdvanceMessageBox();

            // Any answer other than Yes leaves the master address untouched. The save of the
            // settings continues either way.
            if (amb.Show(MESSAGE_ID_Q028) == DialogResult.Yes)
            {
                // 初期値と入力値が違う場合は更新
                S0603Logic.UpdateMailAddress(this.txbMailAddress.Text, dac);

                IsUpdateMail = true;
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// サイトフォルダ配下のファイルを削除
        /// </summary>
        /// <param name="dac">トランザクション</param>
        private void DeleteSiteFile(AdvanceDataAcccessUtil dac)
        {
            // The comparison is exact, with no trimming. For a new site the required folder name
            // differs from the empty loaded one, so deletion always runs on a first save.
            if (initFolderName != this.txbFolderName.Text 
                || initFTPAddress != this.txbFTPAddress.Text 
                || initHTMLHostInitialFolder != this.txbHTMLHostInitialFolder.Text 
                || initSSLHostInitialFolder != this.txbSSLHostInitialFolder.Text)
            {
                // S0603Logic.DeleteSiteFile runs inside the caller's transaction.
                S0603Logic.DeleteSiteFile(dac);
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 情報を保存。
        /// </summary>
        /// <param name="dac">トランザクション</param>
        private void SaveSetting(AdvanceDataAcccessUtil dac)
        {
            // The DTO is built from the control values, which IsValidData has already checked.
            S0603Data dto = new S0603Data();

            dto.SiteName = this.txbSiteName.Text;
            dto.FolderName = this.txbFolderName.Text;
            dto.FTPAddr = this.txbFTPAddress.Text;
            dto.HTMLInitFolder = this.txbHTMLHostInitialFolder.Text;
            dto.URL = this.txbHTMLAddress.Text;
            dto.PerlPath = this.txbPerlPath.Text;
            dto.SendmailPath = this.txbSendMailPath.Text;
            dto.FTPID = this.txbFTPID.Text;
            dto.PASSWD = this.txbPassword.Text;
            dto.SSLUse = this.ckbSSLUse.Checked;
            dto.SSLInitFolder = this.txbSSLHostInitialFolder.Text;
            dto.SSLSiteAddr = this.txbSSLSiteAddress.Text;
            // The capacity is known to be non-null, and its maximum of 99999999 fits in an int.
            dto.MaxCapaSite = Convert.ToInt32(this.uneSiteMaxCapacity.Value);
            dto.MailAddress = this.txbMailAddress.Text;

            // Writes the settings inside the caller's transaction. The edit flag and stored values
            // below change only if this call returns normally.
            S0603Logic.SaveData(dto, dac);

            // フォーム編集フラグリセット
            AdvanceProperties.IsEditedSubForm = false;

            // 初期値設定
            initMailAddress = dto.MailAddress;
            // These refreshed values become the baseline, so a second save with no changes neither
            // prompts Q028 nor deletes site files.
            initFolderName = dto.FolderName;
            initFTPAddress = dto.FTPAddr;
            initHTMLHostInitialFolder = dto.HTMLInitFolder;
            initSSLHostInitialFolder = dto.SSLInitFolder;

            // 新規作成時は商品登録時のプレビュー破棄
            if (IsNewSite == true)
            {
                // IsNewSite is still true here, because callers clear it only after the whole
                // save.
                IFormParent fp = (IFormParent)base.MdiParent;
                fp.ReleasePreview();
            }

        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// サーバー設定情報をログに出力。
        /// </summary>
        private void OutputServerDataLog()
        {
            // A logging failure is caught and logged without being rethrown. It cannot abort a
            // save that has already completed.
            try
            {
                if (IsNewSite == true)
                {
                    log.Info(@"サーバ設定情報 [新規作成] ======================================");
                }
                else
                {
                    log.Info(@"サーバ設定情報 [更新] ==========================================");
                }
                
                log.Info(" サイト名                   ： " + this.txbSiteName.Text);
                log.Info(" フォルダ名                 ： " + this.txbFolderName.Text);
                log.Info(" FTPアドレス                ： " + this.txbFTPAddress.Text);
                log.Info(" HTMLのホストの初期フォルダ ： " + this.txbHTMLHostInitialFolder.Text);
                log.Info(" HTMLアドレスをhttpから記入 ： " + this.txbHTMLAddress.Text);
                log.Info(" Perlのパス                 ： " + this.txbPerlPath.Text);
                log.Info(" Sendmailのパス             ： " + this.txbSendMailPath.Text);
                log.Info(" FTP ID                     ： " + this.txbFTPID.Text);
                // The password is written as a fixed mask and never in clear text.
                log.Info(" パスワード                 ： " + "********");
                log.Info(" SSLの使用                  ： " + this.ckbSSLUse.Checked.ToString());
                log.Info(" SSLのホストの初期フォルダ  ： " + this.txbSSLHostInitialFolder.Text);
                log.Info(" SSLアドレスをhttpsから記入 ： " + this.txbSSLSiteAddress.Text);
                log.Info(" サイトの最大容量           ： " + Convert.ToInt32(this.uneSiteMaxCapacity.Value).ToString());
                log.Info(" メールアドレス             ： " + this.txbMailAddress.Text);
                
                // The note about updated mail addresses appears only for existing sites. A new
                // site always updates the master address, so the note would add nothing.
                if (IsNewSite == false
                    && IsUpdateMail == true)
                {
                    log.Info("  ※ 注文確認、お問い合わせ、商品問い合わせのメールアドレスを更新" );
                }
                
                log.Info("================================================================");
                
                
            }
            catch (Exception ex)
            {
                log.Error(ex);
            }
        }

        // --------------------------------------------------------------------------------
        /// <summary>
        /// 新規DBにはマスター的なものはいらないのでコピー
        /// </summary>
        private void MakeSiteFolder()
        {
            string srcFolder = string.Empty;
            string dstFolder = string.Empty;
            string bckSrcFolder = string.Empty;
            string bckDstFolder = string.Empty;
            // セットアップフォルダフルパス
            string setupFolder = string.Empty;
            

            // Relies on OriginFolderName still holding the pre-save value. An empty name means the
            // site has no folder yet.
            if (OriginFolderName == "")
            {
                // New site: copies sys/setup into site/<entered name>. IsValidData has already
                // rejected a name whose folder exists.
                setupFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_SYS + Path.DirectorySeparatorChar + FOLDER_NAME_SETUP;
                dstFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_SITE + Path.DirectorySeparatorChar + this.txbFolderName.Text;

                // セットアップフォルダ->新規フォルダにコピー
                S0603Logic.CopyDirectory(setupFolder, dstFolder);

                // Publishes the active folder name for the rest of the application.
                AdvanceProperties.SiteFolderName = txbFolderName.Text;
            }
            else
            {
                // 新規にコピーではなくリネーム
                if (OriginFolderName != this.txbFolderName.Text)
                {
                    srcFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_SITE + Path.DirectorySeparatorChar + OriginFolderName;
                    dstFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_SITE + Path.DirectorySeparatorChar + this.txbFolderName.Text;
                    // Directory.Move renames the site folder. This runs after the transaction
                    // block, so an exception here goes straight to the caller's catch without a
                    // rollback.
                    Directory.Move(srcFolder, dstFolder);

                    bckSrcFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_BACKUP + Path.DirectorySeparatorChar + OriginFolderName;
                    bckDstFolder = SystemFolder + Path.DirectorySeparatorChar + FOLDER_NAME_BACKUP + Path.DirectorySeparatorChar + this.txbFolderName.Text;

                    DirectoryInfo srcDir = new DirectoryInfo(bckSrcFolder);
                    // A missing backup folder is not an error. The backup folder is moved only
                    // when it exists.
                    if (srcDir.Exists == true)
                    {
                        Directory.Move(bckSrcFolder, bckDstFolder);
                    }

                    // Set only when a rename happened. An unchanged folder name leaves
                    // AdvanceProperties.SiteFolderName as it was.
                    AdvanceProperties.SiteFolderName = txbFolderName.Text;
                }
            }
        }
        #endregion
    }
}
