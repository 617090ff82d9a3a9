using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.DataMapping.System;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// The main window: an MDI container that opens site selection when shown, and from its menu
	/// the screens that work on the current site.
	/// </summary>
	public class MainForm : Form, IFormParent
	{
		public const string TITLE = "ais1";

		/// <summary>The site settings screen while it is open; there is one at a time.</summary>
		private S0603 settings;

		public MainForm()
		{
			MenuStrip menu = new MenuStrip();
			ToolStripMenuItem site = new ToolStripMenuItem("サイト");
			site.DropDownItems.Add("サイトの選択", null, delegate { OpenSiteSelection(); });
			site.DropDownItems.Add("サイトのサーバ設定", null, delegate { OpenSiteSettings(); });
			menu.Items.Add(site);
			menu.Items.Add(TransferMenu());
			Controls.Add(menu);
			MainMenuStrip = menu;
			IsMdiContainer = true;
			Text = TITLE;
			Width = 800;
			Height = 600;
			Shown += delegate { OpenSiteSelection(); };
		}

		/// <summary>
		/// Opens site selection; a new site goes on to its settings. Closed with anything but OK,
		/// it leaves no current site, as its cancel button does. The title names a selected site
		/// only, as P0001 sets it. An open settings screen belongs to the current site: it is
		/// closed first, saving or asking as its close does; if it stays open, so does the site.
		/// </summary>
		public void OpenSiteSelection()
		{
			if (settings != null && !settings.IsDisposed)
			{
				settings.Close();
				if (!settings.IsDisposed)
					return;
			}
			Text = TITLE;
			using (P0001 p = new P0001())
			{
				if (p.ShowDialog(this) != DialogResult.OK)
				{
					AdvanceProperties.SiteId = string.Empty;
					AdvanceProperties.EditMode = string.Empty;
				}
				else if (AdvanceProperties.EditMode == "A"
					&& new DtSiteSaveDataAccess().GetSiteFolderName(AdvanceUtil.ConvInt(AdvanceProperties.SiteId)) == string.Empty)
				{
					OpenSiteSettings();
				}
			}
		}

		/// <summary>
		/// Opens the site server settings of the current site inside the main window, or brings
		/// the open one to the front.
		/// </summary>
		public S0603 OpenSiteSettings()
		{
			if (AdvanceProperties.SiteId == string.Empty)
				return null;
			if (settings != null && !settings.IsDisposed)
			{
				settings.Activate();
				return settings;
			}
			settings = new S0603();
			settings.MdiParent = this;
			// Every screen opens at the top-left corner, not cascaded, so the main window grows
			// only once, where needed to show the whole screen, whose size follows the font.
			settings.StartPosition = FormStartPosition.Manual;
			settings.Location = Point.Empty;
			settings.Show();
			Size room = Controls.OfType<MdiClient>().Single().ClientSize;
			Size += new Size(Math.Max(0, settings.Right - room.Width), Math.Max(0, settings.Bottom - room.Height));
			return settings;
		}

		private ToolStripMenuItem TransferMenu()
		{
			ToolStripMenuItem ftp = new ToolStripMenuItem("FTP");
			foreach (P0902.TARGET_SITE target in new[] { P0902.TARGET_SITE.TEST_SITE, P0902.TARGET_SITE.MAIN_SITE })
			{
				ToolStripMenuItem upload = new ToolStripMenuItem(target == P0902.TARGET_SITE.TEST_SITE ? "テストサイトへアップロード" : "本番サイトへアップロード");
				AddTransfer(upload, "更新されたファイル", P0902.PROCESS_MODE.FTP_UPLOAD, target, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
				AddTransfer(upload, "すべてのファイル", P0902.PROCESS_MODE.FTP_UPLOAD, target, P0902.UPLOAD_MODE.ALL_UPDATE);
				AddTransfer(upload, "サーバのデータを削除してすべてのファイル", P0902.PROCESS_MODE.FTP_UPLOAD, target, P0902.UPLOAD_MODE.ALL_DELETE_UPLOAD);
				ftp.DropDownItems.Add(upload);
			}
			AddTransfer(ftp, "ダウンロード", P0902.PROCESS_MODE.FTP_DOWNLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			ToolStripMenuItem delete = new ToolStripMenuItem("サーバデータの削除");
			AddTransfer(delete, "本番サイト", P0902.PROCESS_MODE.FTP_DELETE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			AddTransfer(delete, "テストサイト", P0902.PROCESS_MODE.FTP_DELETE, P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			AddTransfer(delete, "本番サイトとテストサイト", P0902.PROCESS_MODE.FTP_DELETE, P0902.TARGET_SITE.ALL_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			ftp.DropDownItems.Add(delete);
			AddTransfer(ftp, "サイトの閉鎖", P0902.PROCESS_MODE.FTP_SITE_CLOSE, P0902.TARGET_SITE.CLOSE_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			AddTransfer(ftp, "ブログのアップロード", P0902.PROCESS_MODE.FTP_BLOG_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			AddTransfer(ftp, "ローカルデータの削除", P0902.PROCESS_MODE.LOCAL_DELETE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			AddTransfer(ftp, "未使用ファイル調査", P0902.PROCESS_MODE.UNUSED_FILE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE);
			return ftp;
		}

		private void AddTransfer(ToolStripMenuItem parent, string text, P0902.PROCESS_MODE mode, P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode)
		{
			string title = parent.Text == "FTP" ? text : parent.Text + "（" + text + "）";
			parent.DropDownItems.Add(text, null, delegate { RunTransfer(mode, target, uploadMode, title); });
		}

		/// <summary>
		/// Runs an FTP job of the current site in the transfer dialog, with the site's server
		/// settings and its folder, and returns the dialog's result. The unused-file survey then
		/// shows the files it found.
		/// </summary>
		public DialogResult RunTransfer(P0902.PROCESS_MODE mode, P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode, string title)
		{
			if (AdvanceProperties.SiteId == string.Empty)
				return DialogResult.None;
			S0603Data server = S0603Logic.GetServerData();
			string site = Path.Combine(new DirectoryInfo(AdvanceProperties.AppPath).Parent.FullName, "site", server.FolderName);
			using (P0902 transfer = new P0902())
			{
				transfer.TitleWindow = title;
				transfer.TitleMain = title;
				transfer.TitleRate = "進捗";
				transfer.FtpServer = server.FTPAddr;
				transfer.FtpUser = server.FTPID;
				transfer.FtpPassword = server.PASSWD;
				transfer.FtpHtmlDir = server.HTMLInitFolder;
				transfer.FtpSslDir = server.SSLUse ? server.SSLInitFolder : string.Empty;
				transfer.FtpSiteMaxCapacity = server.MaxCapaSite;
				transfer.Mode = mode;
				transfer.TargetSite = target;
				transfer.UploadMode = uploadMode;
				transfer.LocalSitePath = mode == P0902.PROCESS_MODE.LOCAL_DELETE ? site
					: mode == P0902.PROCESS_MODE.FTP_BLOG_UPLOAD ? Path.Combine(site, "server", "www", P0902.BLOG_DIRECTORY)
					: Path.Combine(site, "server");
				DialogResult result = transfer.ShowDialog(this);
				if (mode == P0902.PROCESS_MODE.UNUSED_FILE && result == DialogResult.OK)
				{
					string files = string.Empty;
					foreach (P0902Data file in transfer.FileList)
						files += file.ServerFullPath + Environment.NewLine;
					MessageBox.Show(files == string.Empty ? "未使用のファイルはありません。" : files, title);
				}
				return result;
			}
		}

		public void SetSiteName(string siteName)
		{
			Text = TITLE + " - " + siteName;
		}

		/// <summary>The main window shows no preview, so there is nothing to release.</summary>
		public void ReleasePreview()
		{
		}
	}
}
