namespace SHARP.Advance.Win.UserInterface
{
    partial class S0603
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(S0603));
            this.btnSettingSave = new System.Windows.Forms.Button();
            this.ckbSSLUse = new System.Windows.Forms.CheckBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.txbSSLSiteAddress = new System.Windows.Forms.TextBox();
            this.lblSSLSiteAddress = new System.Windows.Forms.Label();
            this.txbHTMLAddress = new System.Windows.Forms.TextBox();
            this.lblHTMLAddress = new System.Windows.Forms.Label();
            this.txbPassword = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.lblSiteMaxCapacity = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.lblPassword = new System.Windows.Forms.Label();
            this.txbFTPID = new System.Windows.Forms.TextBox();
            this.lblFTPID = new System.Windows.Forms.Label();
            this.txbSendMailPath = new System.Windows.Forms.TextBox();
            this.lblSendMailPath = new System.Windows.Forms.Label();
            this.txbPerlPath = new System.Windows.Forms.TextBox();
            this.lblPerlPath = new System.Windows.Forms.Label();
            this.txbHTMLHostInitialFolder = new System.Windows.Forms.TextBox();
            this.lblHTMLHostInitialFolder = new System.Windows.Forms.Label();
            this.txbFTPAddress = new System.Windows.Forms.TextBox();
            this.lblFTPAddress = new System.Windows.Forms.Label();
            this.txbFolderName = new System.Windows.Forms.TextBox();
            this.lblFolderName = new System.Windows.Forms.Label();
            this.txbSiteName = new System.Windows.Forms.TextBox();
            this.lblSiteName = new System.Windows.Forms.Label();
            this.uneSiteMaxCapacity = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
            this.lblSSLHostInitialFolder = new System.Windows.Forms.Label();
            this.txbSSLHostInitialFolder = new System.Windows.Forms.TextBox();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.lblMailAddress = new System.Windows.Forms.Label();
            this.txbMailAddress = new System.Windows.Forms.TextBox();
            this.simpleComment1 = new SHARP.Advance.Win.UserControls.SimpleComment();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uneSiteMaxCapacity)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSettingSave
            // 
            this.btnSettingSave.Location = new System.Drawing.Point(471, 535);
            this.btnSettingSave.Name = "btnSettingSave";
            this.btnSettingSave.Size = new System.Drawing.Size(80, 27);
            this.btnSettingSave.TabIndex = 29;
            this.btnSettingSave.Text = "設定保存";
            this.btnSettingSave.UseVisualStyleBackColor = true;
            this.btnSettingSave.Click += new System.EventHandler(this.btnSettingSave_Click);
            // 
            // ckbSSLUse
            // 
            this.ckbSSLUse.AutoSize = true;
            this.ckbSSLUse.Location = new System.Drawing.Point(204, 323);
            this.ckbSSLUse.Name = "ckbSSLUse";
            this.ckbSSLUse.Size = new System.Drawing.Size(112, 18);
            this.ckbSSLUse.TabIndex = 19;
            this.ckbSSLUse.Text = "SSLを使用する";
            this.ckbSSLUse.UseVisualStyleBackColor = true;
            this.ckbSSLUse.CheckedChanged += new System.EventHandler(this.ckbSSLUse_CheckedChanged);
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackColor = System.Drawing.Color.DimGray;
            this.pictureBox2.Location = new System.Drawing.Point(15, 416);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(536, 1);
            this.pictureBox2.TabIndex = 37;
            this.pictureBox2.TabStop = false;
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.DimGray;
            this.pictureBox1.Location = new System.Drawing.Point(15, 304);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(536, 1);
            this.pictureBox1.TabIndex = 36;
            this.pictureBox1.TabStop = false;
            // 
            // txbSSLSiteAddress
            // 
            this.txbSSLSiteAddress.Enabled = false;
            this.txbSSLSiteAddress.Location = new System.Drawing.Point(204, 374);
            this.txbSSLSiteAddress.MaxLength = 247;
            this.txbSSLSiteAddress.Name = "txbSSLSiteAddress";
            this.txbSSLSiteAddress.Size = new System.Drawing.Size(347, 21);
            this.txbSSLSiteAddress.TabIndex = 23;
            this.txbSSLSiteAddress.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblSSLSiteAddress
            // 
            this.lblSSLSiteAddress.AutoSize = true;
            this.lblSSLSiteAddress.Location = new System.Drawing.Point(12, 377);
            this.lblSSLSiteAddress.Name = "lblSSLSiteAddress";
            this.lblSSLSiteAddress.Size = new System.Drawing.Size(164, 14);
            this.lblSSLSiteAddress.TabIndex = 22;
            this.lblSSLSiteAddress.Text = "SSLアドレスをhttpsから記入";
            // 
            // txbHTMLAddress
            // 
            this.txbHTMLAddress.Location = new System.Drawing.Point(204, 155);
            this.txbHTMLAddress.MaxLength = 247;
            this.txbHTMLAddress.Name = "txbHTMLAddress";
            this.txbHTMLAddress.Size = new System.Drawing.Size(347, 21);
            this.txbHTMLAddress.TabIndex = 9;
            this.txbHTMLAddress.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblHTMLAddress
            // 
            this.lblHTMLAddress.AutoSize = true;
            this.lblHTMLAddress.Location = new System.Drawing.Point(12, 158);
            this.lblHTMLAddress.Name = "lblHTMLAddress";
            this.lblHTMLAddress.Size = new System.Drawing.Size(169, 14);
            this.lblHTMLAddress.TabIndex = 8;
            this.lblHTMLAddress.Text = "HTMLアドレスをhttpから記入";
            // 
            // txbPassword
            // 
            this.txbPassword.Location = new System.Drawing.Point(204, 263);
            this.txbPassword.MaxLength = 64;
            this.txbPassword.Name = "txbPassword";
            this.txbPassword.PasswordChar = '*';
            this.txbPassword.Size = new System.Drawing.Size(179, 21);
            this.txbPassword.TabIndex = 17;
            this.txbPassword.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(284, 438);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(26, 14);
            this.label18.TabIndex = 26;
            this.label18.Text = "MB";
            // 
            // lblSiteMaxCapacity
            // 
            this.lblSiteMaxCapacity.AutoSize = true;
            this.lblSiteMaxCapacity.Location = new System.Drawing.Point(12, 438);
            this.lblSiteMaxCapacity.Name = "lblSiteMaxCapacity";
            this.lblSiteMaxCapacity.Size = new System.Drawing.Size(105, 14);
            this.lblSiteMaxCapacity.TabIndex = 24;
            this.lblSiteMaxCapacity.Text = "サイトの最大容量";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(12, 325);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(70, 14);
            this.label14.TabIndex = 18;
            this.label14.Text = "SSLの使用";
            // 
            // lblPassword
            // 
            this.lblPassword.AutoSize = true;
            this.lblPassword.Location = new System.Drawing.Point(12, 266);
            this.lblPassword.Name = "lblPassword";
            this.lblPassword.Size = new System.Drawing.Size(62, 14);
            this.lblPassword.TabIndex = 16;
            this.lblPassword.Text = "パスワード";
            // 
            // txbFTPID
            // 
            this.txbFTPID.Location = new System.Drawing.Point(204, 236);
            this.txbFTPID.MaxLength = 64;
            this.txbFTPID.Name = "txbFTPID";
            this.txbFTPID.Size = new System.Drawing.Size(179, 21);
            this.txbFTPID.TabIndex = 15;
            this.txbFTPID.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblFTPID
            // 
            this.lblFTPID.AutoSize = true;
            this.lblFTPID.Location = new System.Drawing.Point(12, 239);
            this.lblFTPID.Name = "lblFTPID";
            this.lblFTPID.Size = new System.Drawing.Size(48, 14);
            this.lblFTPID.TabIndex = 14;
            this.lblFTPID.Text = "FTP ID";
            // 
            // txbSendMailPath
            // 
            this.txbSendMailPath.Location = new System.Drawing.Point(204, 209);
            this.txbSendMailPath.MaxLength = 259;
            this.txbSendMailPath.Name = "txbSendMailPath";
            this.txbSendMailPath.Size = new System.Drawing.Size(347, 21);
            this.txbSendMailPath.TabIndex = 13;
            this.txbSendMailPath.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblSendMailPath
            // 
            this.lblSendMailPath.AutoSize = true;
            this.lblSendMailPath.Location = new System.Drawing.Point(12, 212);
            this.lblSendMailPath.Name = "lblSendMailPath";
            this.lblSendMailPath.Size = new System.Drawing.Size(93, 14);
            this.lblSendMailPath.TabIndex = 12;
            this.lblSendMailPath.Text = "Sendmailのパス";
            // 
            // txbPerlPath
            // 
            this.txbPerlPath.Location = new System.Drawing.Point(204, 182);
            this.txbPerlPath.MaxLength = 259;
            this.txbPerlPath.Name = "txbPerlPath";
            this.txbPerlPath.Size = new System.Drawing.Size(347, 21);
            this.txbPerlPath.TabIndex = 11;
            this.txbPerlPath.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblPerlPath
            // 
            this.lblPerlPath.AutoSize = true;
            this.lblPerlPath.Location = new System.Drawing.Point(12, 185);
            this.lblPerlPath.Name = "lblPerlPath";
            this.lblPerlPath.Size = new System.Drawing.Size(65, 14);
            this.lblPerlPath.TabIndex = 10;
            this.lblPerlPath.Text = "Perlのパス";
            // 
            // txbHTMLHostInitialFolder
            // 
            this.txbHTMLHostInitialFolder.Location = new System.Drawing.Point(204, 128);
            this.txbHTMLHostInitialFolder.MaxLength = 247;
            this.txbHTMLHostInitialFolder.Name = "txbHTMLHostInitialFolder";
            this.txbHTMLHostInitialFolder.Size = new System.Drawing.Size(347, 21);
            this.txbHTMLHostInitialFolder.TabIndex = 7;
            this.txbHTMLHostInitialFolder.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblHTMLHostInitialFolder
            // 
            this.lblHTMLHostInitialFolder.AutoSize = true;
            this.lblHTMLHostInitialFolder.Location = new System.Drawing.Point(12, 131);
            this.lblHTMLHostInitialFolder.Name = "lblHTMLHostInitialFolder";
            this.lblHTMLHostInitialFolder.Size = new System.Drawing.Size(163, 14);
            this.lblHTMLHostInitialFolder.TabIndex = 6;
            this.lblHTMLHostInitialFolder.Text = "HTMLのホストの初期フォルダ";
            // 
            // txbFTPAddress
            // 
            this.txbFTPAddress.Location = new System.Drawing.Point(204, 101);
            this.txbFTPAddress.MaxLength = 247;
            this.txbFTPAddress.Name = "txbFTPAddress";
            this.txbFTPAddress.Size = new System.Drawing.Size(347, 21);
            this.txbFTPAddress.TabIndex = 5;
            this.txbFTPAddress.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblFTPAddress
            // 
            this.lblFTPAddress.AutoSize = true;
            this.lblFTPAddress.Location = new System.Drawing.Point(12, 104);
            this.lblFTPAddress.Name = "lblFTPAddress";
            this.lblFTPAddress.Size = new System.Drawing.Size(75, 14);
            this.lblFTPAddress.TabIndex = 4;
            this.lblFTPAddress.Text = "FTPアドレス";
            // 
            // txbFolderName
            // 
            this.txbFolderName.Location = new System.Drawing.Point(204, 74);
            this.txbFolderName.MaxLength = 247;
            this.txbFolderName.Name = "txbFolderName";
            this.txbFolderName.Size = new System.Drawing.Size(347, 21);
            this.txbFolderName.TabIndex = 3;
            this.txbFolderName.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblFolderName
            // 
            this.lblFolderName.AutoSize = true;
            this.lblFolderName.Location = new System.Drawing.Point(12, 77);
            this.lblFolderName.Name = "lblFolderName";
            this.lblFolderName.Size = new System.Drawing.Size(60, 14);
            this.lblFolderName.TabIndex = 2;
            this.lblFolderName.Text = "フォルダ名";
            // 
            // txbSiteName
            // 
            this.txbSiteName.Location = new System.Drawing.Point(204, 47);
            this.txbSiteName.MaxLength = 30;
            this.txbSiteName.Name = "txbSiteName";
            this.txbSiteName.Size = new System.Drawing.Size(347, 21);
            this.txbSiteName.TabIndex = 1;
            this.txbSiteName.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblSiteName
            // 
            this.lblSiteName.AutoSize = true;
            this.lblSiteName.Location = new System.Drawing.Point(12, 50);
            this.lblSiteName.Name = "lblSiteName";
            this.lblSiteName.Size = new System.Drawing.Size(52, 14);
            this.lblSiteName.TabIndex = 0;
            this.lblSiteName.Text = "サイト名";
            // 
            // uneSiteMaxCapacity
            // 
            this.uneSiteMaxCapacity.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.uneSiteMaxCapacity.Location = new System.Drawing.Point(204, 434);
            this.uneSiteMaxCapacity.MaxValue = 99999999;
            this.uneSiteMaxCapacity.MinValue = 0;
            this.uneSiteMaxCapacity.Name = "uneSiteMaxCapacity";
            this.uneSiteMaxCapacity.Nullable = true;
            this.uneSiteMaxCapacity.PromptChar = ' ';
            this.uneSiteMaxCapacity.Size = new System.Drawing.Size(74, 22);
            this.uneSiteMaxCapacity.TabIndex = 25;
            this.uneSiteMaxCapacity.Value = 99999999;
            this.uneSiteMaxCapacity.ValueChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // lblSSLHostInitialFolder
            // 
            this.lblSSLHostInitialFolder.AutoSize = true;
            this.lblSSLHostInitialFolder.Location = new System.Drawing.Point(12, 350);
            this.lblSSLHostInitialFolder.Name = "lblSSLHostInitialFolder";
            this.lblSSLHostInitialFolder.Size = new System.Drawing.Size(152, 14);
            this.lblSSLHostInitialFolder.TabIndex = 20;
            this.lblSSLHostInitialFolder.Text = "SSLのホストの初期フォルダ";
            // 
            // txbSSLHostInitialFolder
            // 
            this.txbSSLHostInitialFolder.Enabled = false;
            this.txbSSLHostInitialFolder.Location = new System.Drawing.Point(204, 347);
            this.txbSSLHostInitialFolder.MaxLength = 247;
            this.txbSSLHostInitialFolder.Name = "txbSSLHostInitialFolder";
            this.txbSSLHostInitialFolder.Size = new System.Drawing.Size(347, 21);
            this.txbSSLHostInitialFolder.TabIndex = 21;
            this.txbSSLHostInitialFolder.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // pictureBox3
            // 
            this.pictureBox3.BackColor = System.Drawing.Color.DimGray;
            this.pictureBox3.Location = new System.Drawing.Point(15, 472);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(536, 1);
            this.pictureBox3.TabIndex = 37;
            this.pictureBox3.TabStop = false;
            // 
            // lblMailAddress
            // 
            this.lblMailAddress.AutoSize = true;
            this.lblMailAddress.Location = new System.Drawing.Point(12, 493);
            this.lblMailAddress.Name = "lblMailAddress";
            this.lblMailAddress.Size = new System.Drawing.Size(82, 14);
            this.lblMailAddress.TabIndex = 27;
            this.lblMailAddress.Text = "メールアドレス";
            // 
            // txbMailAddress
            // 
            this.txbMailAddress.Location = new System.Drawing.Point(204, 490);
            this.txbMailAddress.MaxLength = 256;
            this.txbMailAddress.Name = "txbMailAddress";
            this.txbMailAddress.Size = new System.Drawing.Size(347, 21);
            this.txbMailAddress.TabIndex = 28;
            this.txbMailAddress.TextChanged += new System.EventHandler(this.SettingValueChanged);
            // 
            // simpleComment1
            // 
            this.simpleComment1.AutoSize = true;
            this.simpleComment1.BackColor = System.Drawing.Color.Transparent;
            this.simpleComment1.Comment = "サイトのサーバ情報を設定します。";
            this.simpleComment1.CommentFont = new System.Drawing.Font("MS UI Gothic", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.simpleComment1.CommentForeColor = System.Drawing.SystemColors.ControlText;
            this.simpleComment1.IconAlign = SHARP.Advance.Win.UserControls.SimpleComment.IMAGE_ALIGN.Left;
            this.simpleComment1.IconImage = ((System.Drawing.Image)(resources.GetObject("simpleComment1.IconImage")));
            this.simpleComment1.Location = new System.Drawing.Point(12, 12);
            this.simpleComment1.Name = "simpleComment1";
            this.simpleComment1.Size = new System.Drawing.Size(223, 22);
            this.simpleComment1.TabIndex = 38;
            // 
            // S0603
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.ClientSize = new System.Drawing.Size(776, 634);
            this.Controls.Add(this.simpleComment1);
            this.Controls.Add(this.uneSiteMaxCapacity);
            this.Controls.Add(this.btnSettingSave);
            this.Controls.Add(this.ckbSSLUse);
            this.Controls.Add(this.pictureBox3);
            this.Controls.Add(this.pictureBox2);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.txbMailAddress);
            this.Controls.Add(this.lblMailAddress);
            this.Controls.Add(this.txbSSLSiteAddress);
            this.Controls.Add(this.lblSSLSiteAddress);
            this.Controls.Add(this.txbHTMLAddress);
            this.Controls.Add(this.lblHTMLAddress);
            this.Controls.Add(this.txbPassword);
            this.Controls.Add(this.label18);
            this.Controls.Add(this.lblSiteMaxCapacity);
            this.Controls.Add(this.label14);
            this.Controls.Add(this.lblPassword);
            this.Controls.Add(this.txbFTPID);
            this.Controls.Add(this.lblFTPID);
            this.Controls.Add(this.txbSendMailPath);
            this.Controls.Add(this.lblSendMailPath);
            this.Controls.Add(this.txbPerlPath);
            this.Controls.Add(this.lblPerlPath);
            this.Controls.Add(this.txbSSLHostInitialFolder);
            this.Controls.Add(this.lblSSLHostInitialFolder);
            this.Controls.Add(this.txbHTMLHostInitialFolder);
            this.Controls.Add(this.lblHTMLHostInitialFolder);
            this.Controls.Add(this.txbFTPAddress);
            this.Controls.Add(this.lblFTPAddress);
            this.Controls.Add(this.txbFolderName);
            this.Controls.Add(this.lblFolderName);
            this.Controls.Add(this.txbSiteName);
            this.Controls.Add(this.lblSiteName);
            this.Font = new System.Drawing.Font("MS UI Gothic", 10F);
            this.Name = "S0603";
            this.Load += new System.EventHandler(this.S0603_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.S0603_FormClosing);
            this.TextChanged += new System.EventHandler(this.SettingValueChanged);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uneSiteMaxCapacity)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnSettingSave;
        private System.Windows.Forms.CheckBox ckbSSLUse;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.TextBox txbSSLSiteAddress;
        private System.Windows.Forms.Label lblSSLSiteAddress;
        private System.Windows.Forms.TextBox txbHTMLAddress;
        private System.Windows.Forms.Label lblHTMLAddress;
        private System.Windows.Forms.TextBox txbPassword;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label lblSiteMaxCapacity;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label lblPassword;
        private System.Windows.Forms.TextBox txbFTPID;
        private System.Windows.Forms.Label lblFTPID;
        private System.Windows.Forms.TextBox txbSendMailPath;
        private System.Windows.Forms.Label lblSendMailPath;
        private System.Windows.Forms.TextBox txbPerlPath;
        private System.Windows.Forms.Label lblPerlPath;
        private System.Windows.Forms.TextBox txbHTMLHostInitialFolder;
        private System.Windows.Forms.TextBox txbFTPAddress;
        private System.Windows.Forms.Label lblFTPAddress;
        private System.Windows.Forms.TextBox txbFolderName;
        private System.Windows.Forms.Label lblFolderName;
        private System.Windows.Forms.TextBox txbSiteName;
        private System.Windows.Forms.Label lblSiteName;
        private Infragistics.Win.UltraWinEditors.UltraNumericEditor uneSiteMaxCapacity;
        private System.Windows.Forms.Label lblSSLHostInitialFolder;
        private System.Windows.Forms.Label lblHTMLHostInitialFolder;
        private System.Windows.Forms.TextBox txbSSLHostInitialFolder;
        private System.Windows.Forms.PictureBox pictureBox3;
        private System.Windows.Forms.Label lblMailAddress;
        private System.Windows.Forms.TextBox txbMailAddress;
        private SHARP.Advance.Win.UserControls.SimpleComment simpleComment1;
    }
}
