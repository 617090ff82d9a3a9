using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;
using Xunit;
using static CsTests.ModalDriver;

namespace CsTests
{
	/// <summary>
	/// The FTP jobs, run from the main window against the FTP server of .ci/run (127.0.0.1 port 21,
	/// user ais1, its root folder /tmp/ais1-ftp).
	/// </summary>
	public class TransferTests : IDisposable
	{
		private const string FTP_ROOT = "/tmp/ais1-ftp";
		private readonly string root = Path.Combine(Path.GetTempPath(), "ais1-" + Guid.NewGuid().ToString("N"));
		private readonly MainForm main = new MainForm();
		private string Site { get { return Path.Combine(root, "site", "shop"); } }

		public TransferTests()
		{
			TestDatabase.Create();
			SiteSelectionTests.AddSite(1, "Shop", "shop", "N", false, "");
			TestDatabase.Execute("UPDATE DT_SERVER SET FTP_ADDR = '127.0.0.1', FTPID = 'ais1', PASSWD = 'ais1pass', HTML_INIT_FOLDER = 'www', SSL_SITE_INIT_FOLDER = 'ssl', MAX_CAPA_SITE = 100");
			TestDatabase.Execute("DELETE FROM DT_SITE_FILE");
			AdvanceProperties.SiteId = "1";
			AdvanceProperties.AppPath = Path.Combine(root, "sys") + Path.DirectorySeparatorChar;
			Write("sys/setup/server/www/cgi-bin/config_data.cgi", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup/server/www/cgi-bin/config_data.cgi")));
			Write("site/shop/server/www/index.html", "<html>shop</html>");
			Write("site/shop/server/www/cgi-bin/form.cgi", "#!/usr/bin/perl");
			Write("site/shop/server/www/img/logo.png", "PNG");
			Write("site/shop/server/ssl/order.html", "<html>order</html>");
			Directory.CreateDirectory(Path.Combine(root, "site/shop/local/img"));
			foreach (string entry in Directory.GetFileSystemEntries(FTP_ROOT))
			{
				if (Directory.Exists(entry))
					Directory.Delete(entry, true);
				else
					File.Delete(entry);
			}
			// The hosting account's own roots.
			Directory.CreateDirectory(Server("www"));
			Directory.CreateDirectory(Server("ssl"));
		}

		public void Dispose()
		{
			main.Dispose();
			Directory.Delete(root, true);
		}

		private void Write(string path, string text)
		{
			string file = Path.Combine(root, path);
			Directory.CreateDirectory(Path.GetDirectoryName(file));
			File.WriteAllText(file, text);
		}

		private static string Server(string path)
		{
			return Path.Combine(FTP_ROOT, path);
		}

		/// <summary>Closes the transfer dialog once its job has ended, keeping its log.</summary>
		private static Action<Form> CloseWhenDone(Action<string> log)
		{
			return When(f => f is P0902 && Control<Button>(f, "btnCancel").Text == "閉じる", f =>
			{
				log(Control<TextBox>(f, "txbLog").Text);
				Press("btnCancel")(f);
			});
		}

		private DialogResult Run(P0902.PROCESS_MODE mode, P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode, out string log, params Action<Form>[] boxes)
		{
			string text = null;
			using (new ModalDriver(boxes.Concat(new[] { CloseWhenDone(t => text = t) }).ToArray()))
			{
				DialogResult result = main.RunTransfer(mode, target, uploadMode, mode.ToString());
				log = text;
				return result;
			}
		}

		[Fact]
		public void UploadToTheTestSiteSendsTheSiteAndRecordsIt()
		{
			string log;
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE, out log));
			Assert.Equal("<html>shop</html>", File.ReadAllText(Server("www/test_/index.html")));
			Assert.True(File.Exists(Server("www/test_/img/logo.png")));
			Assert.True(File.Exists(Server("ssl/test_/order.html")));
			Assert.Contains("CHMOD 755 /www/test_/cgi-bin/form.cgi", log);
			Assert.Equal(4L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_KBN = 'T' AND FOLDER_FILE_KBN = 'F'"));
		}
	}
}
