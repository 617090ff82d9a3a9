/*
 * Runs each job of the transfer dialog P0902 through the main window's RunTransfer against a local
 * FTP server whose files sit under FTP_ROOT. Each test then checks the server's files, the local
 * site tree and the DT_SITE_FILE upload record. The constructor rebuilds the database with one
 * site aimed at that server, writes a small local site under a temporary root, and empties
 * FTP_ROOT except for fresh www and ssl roots. Run wraps a job in a ModalDriver whose steps answer
 * the program's boxes. Its last step closes the dialog once the dialog shows it is done, and keeps
 * the log text so tests can look for FTP commands in it.
 */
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
		/// <summary>
		/// This is the folder the FTP server serves; tests read and write it directly to set up and
		/// check the remote side.
		/// </summary>
		private const string FTP_ROOT = "/tmp/ais1-ftp";
		private readonly string root = Path.Combine(Path.GetTempPath(), "ais1-" + Guid.NewGuid().ToString("N"));
		private readonly MainForm main = new MainForm();
		/// <summary>
		/// The local folder of site 1, named after its folder name "shop".
		/// </summary>
		private string Site { get { return Path.Combine(root, "site", "shop"); } }

		public TransferTests()
		{
			TestDatabase.Create();
			SiteSelectionTests.AddSite(1, "Shop", "shop", "N", false, "");
			// SSL is on with the folder ssl, so uploads reach both roots. The capacity of 100 lets
			// the seeded site through, unlike the 19 of the capacity test.
			TestDatabase.Execute("UPDATE DT_SERVER SET FTP_ADDR = '127.0.0.1', FTPID = 'ais1', PASSWD = 'ais1pass', HTML_INIT_FOLDER = 'www', SSL_USE = 1, SSL_SITE_INIT_FOLDER = 'ssl', MAX_CAPA_SITE = 100");
			// No upload record to start with, so record counts come only from the job under test.
			TestDatabase.Execute("DELETE FROM DT_SITE_FILE");
			AdvanceProperties.SiteId = "1";
			// The trailing separator is part of the path, and the sys folder holds the setup copy
			// of config_data.cgi that the download compares against.
			AdvanceProperties.AppPath = Path.Combine(root, "sys") + Path.DirectorySeparatorChar;
			Write("sys/setup/server/www/cgi-bin/config_data.cgi", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup/server/www/cgi-bin/config_data.cgi")));
			// Three files under www and one under ssl, which gives the four records the upload
			// tests expect.
			Write("site/shop/server/www/index.html", "<html>shop</html>");
			Write("site/shop/server/www/cgi-bin/form.cgi", "#!/usr/bin/perl");
			Write("site/shop/server/www/img/logo.png", "PNG");
			Write("site/shop/server/ssl/order.html", "<html>order</html>");
			Directory.CreateDirectory(Path.Combine(root, "site/shop/local/img"));
			// FTP_ROOT is shared by all tests and is never deleted, so each constructor clears
			// what the previous test left there.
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
			// FTP_ROOT is left in place, and the next constructor empties it.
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
			// The dialog counts as done when its btnCancel shows the label this predicate waits
			// for. The log is read before pressing it, because pressing closes the form.
			return When(f => f is P0902 && Control<Button>(f, "btnCancel").Text == "閉じる", f =>
			{
				log(Control<TextBox>(f, "txbLog").Text);
				Press("btnCancel")(f);
			});
		}

		private DialogResult Run(P0902.PROCESS_MODE mode, P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode, out string log, params Action<Form>[] boxes)
		{
			string text = null;
			// The closing step goes after the caller's steps.
			using (new ModalDriver(boxes.Concat(new[] { CloseWhenDone(t => text = t) }).ToArray()))
			{
				// The last argument is a title text; the survey test finds its result box by that
				// title.
				DialogResult result = main.RunTransfer(mode, target, uploadMode, mode.ToString());
				// The closing step sets text, so it stays null if the dialog never reached its
				// done state.
				log = text;
				return result;
			}
		}

		/// <summary>A step that answers one of the program's message boxes.</summary>
		private static Action<Form> Box(string id, DialogResult answer = DialogResult.OK)
		{
			// The program's boxes are titled "ais1 " followed by their message id.
			return When(f => f.Text == "ais1 " + id, Answer(answer));
		}

		private DialogResult Run(P0902.PROCESS_MODE mode, P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode, params Action<Form>[] boxes)
		{
			string log;
			return Run(mode, target, uploadMode, out log, boxes);
		}

		private static void PutOnServer(string path, string text)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(Server(path)));
			File.WriteAllText(Server(path), text);
		}

		private static long Records(string siteKbn)
		{
			// Counts only file rows of one site kind, where "M" marks the main site and "T" the
			// test site in these tests.
			return (long)TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_KBN = ? AND FOLDER_FILE_KBN = 'F'", siteKbn);
		}

		[Fact]
		public void UploadToTheTestSiteSendsTheSiteAndRecordsIt()
		{
			string log;
			// The test site goes under test_ below each root. The log shows 755 for the CGI file
			// and 644 for a page.
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE, out log));
			Assert.Equal("<html>shop</html>", File.ReadAllText(Server("www/test_/index.html")));
			Assert.True(File.Exists(Server("www/test_/img/logo.png")));
			Assert.True(File.Exists(Server("ssl/test_/order.html")));
			Assert.Contains("SITE CHMOD 755 /www/test_/cgi-bin/form.cgi", log);
			Assert.Contains("SITE CHMOD 644 /www/test_/index.html", log);
			Assert.Contains("接続しました。", log);
			Assert.Equal(4L, Records("T"));

			// Overwrite mode skips the files that are unchanged since the recorded upload.
			Write("site/shop/server/www/index.html", "<html>shop 2</html>");
			// After one edit, only that file is sent again.
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE, out log));
			Assert.Contains("STOR /www/test_/index.html", log);
			Assert.DoesNotContain("STOR /www/test_/img/logo.png", log);
			Assert.Equal("<html>shop 2</html>", File.ReadAllText(Server("www/test_/index.html")));
		}

		[Theory]
		[InlineData(P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.ALL_UPDATE)]
		[InlineData(P0902.TARGET_SITE.TEST_SITE, P0902.UPLOAD_MODE.ALL_DELETE_UPLOAD)]
		[InlineData(P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE)]
		[InlineData(P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_UPDATE)]
		[InlineData(P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_DELETE_UPLOAD)]
		public void UploadModesReplaceWhatTheyShould(P0902.TARGET_SITE target, P0902.UPLOAD_MODE uploadMode)
		{
			// The main site uses the www root itself, and the test site uses the test_ folder
			// under it.
			string www = target == P0902.TARGET_SITE.MAIN_SITE ? "www" : "www/test_";
			// Only ALL_DELETE_UPLOAD removes old.html. The inserted index.html row still ends at
			// four records, so the record is replaced rather than added to.
			PutOnServer(www + "/old.html", "old");
			PutOnServer("www/test_/staged.html", "staged");
			TestDatabase.Execute("INSERT INTO DT_SITE_FILE (SITE_ID, SITE_KBN, SERVER_LOCAL_KBN, FOLDER_FILE_KBN, LOCAL_FULL_PATH, FILE_SIZE) VALUES (1, ?, 'S', 'F', ?, 17)",
				target == P0902.TARGET_SITE.MAIN_SITE ? "M" : "T", Path.Combine(Site, "server/www/index.html"));
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_UPLOAD, target, uploadMode));
			Assert.True(File.Exists(Server(www + "/index.html")));
			Assert.Equal(uploadMode != P0902.UPLOAD_MODE.ALL_DELETE_UPLOAD, File.Exists(Server(www + "/old.html")));
			// The main upload takes the test site away.
			Assert.Equal(target == P0902.TARGET_SITE.TEST_SITE, Directory.Exists(Server("www/test_")));
			Assert.Equal(4L, Records(target == P0902.TARGET_SITE.MAIN_SITE ? "M" : "T"));
		}

		[Fact]
		public void AnUploadOverTheSiteCapacityIsRefused()
		{
			// The capacity is lowered below the seeded site, so W015 appears, the job ends with
			// Abort and nothing is sent.
			TestDatabase.Execute("UPDATE DT_SERVER SET MAX_CAPA_SITE = 19");
			Assert.Equal(DialogResult.Abort, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_UPDATE, Box("W015")));
			Assert.False(File.Exists(Server("www/index.html")));
		}

		[Fact]
		public void DownloadChecksTheSiteVersionFirst()
		{
			// The setup copy is the version the server must match. With no config_data.cgi, and
			// then with its site_version line altered, the download returns No.
			string version = File.ReadAllText(Path.Combine(root, "sys/setup/server/www/cgi-bin/config_data.cgi"));
			Assert.Equal(DialogResult.No, Run(P0902.PROCESS_MODE.FTP_DOWNLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			PutOnServer("www/cgi-bin/config_data.cgi", version.Replace("site_version=", "site_version=0"));
			Assert.Equal(DialogResult.No, Run(P0902.PROCESS_MODE.FTP_DOWNLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));

			PutOnServer("www/cgi-bin/config_data.cgi", version);
			PutOnServer("www/news/today.html", "news");
			PutOnServer("ssl/form.html", "form");
			PutOnServer("www/test_/staged.html", "staged");
			// With matching versions, the www and ssl files come down, but the test_ folder is not
			// fetched.
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_DOWNLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.Equal("news", File.ReadAllText(Path.Combine(Site, "server/www/news/today.html")));
			Assert.Equal("form", File.ReadAllText(Path.Combine(Site, "server/ssl/form.html")));
			Assert.False(Directory.Exists(Path.Combine(Site, "server/www/test_")));
		}

		[Theory]
		[InlineData(P0902.TARGET_SITE.MAIN_SITE, false, true)]
		[InlineData(P0902.TARGET_SITE.TEST_SITE, true, false)]
		[InlineData(P0902.TARGET_SITE.ALL_SITE, false, false)]
		public void DeleteServerDataRemovesTheChosenSites(P0902.TARGET_SITE target, bool mainStays, bool testStays)
		{
			// The blog folder belongs to neither site and stays in every case.
			PutOnServer("www/sub/page.html", "main");
			PutOnServer("www/test_/sub/page.html", "test");
			PutOnServer("www/blog/entry.html", "blog");
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_DELETE, target, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.Equal(mainStays, File.Exists(Server("www/sub/page.html")));
			Assert.Equal(testStays, File.Exists(Server("www/test_/sub/page.html")));
			Assert.True(File.Exists(Server("www/blog/entry.html")));
		}

		[Fact]
		public void DeletingTheMainSiteOfASiteWithoutSslLeavesTheRestOfTheAccount()
		{
			// Without SSL only the site's www content goes, and files elsewhere in the account
			// stay.
			TestDatabase.Execute("UPDATE DT_SERVER SET SSL_USE = 0, SSL_SITE_INIT_FOLDER = ''");
			PutOnServer("www/sub/page.html", "main");
			PutOnServer("other_site/keep.txt", "other");
			PutOnServer("root.txt", "root");
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_DELETE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.False(File.Exists(Server("www/sub/page.html")));
			Assert.True(File.Exists(Server("other_site/keep.txt")));
			Assert.True(File.Exists(Server("root.txt")));
		}

		[Fact]
		public void ClosingTheSiteRemovesEverythingAndItsRecord()
		{
			PutOnServer("www/sub/page.html", "main");
			PutOnServer("www/test_/page.html", "test");
			PutOnServer("www/blog/entry.html", "blog");
			TestDatabase.Execute("INSERT INTO DT_SITE_FILE (SITE_ID, SITE_KBN, SERVER_LOCAL_KBN, FOLDER_FILE_KBN) VALUES (1, 'M', 'S', 'F')");
			// Closing the site empties www, including test_ and blog, and drops the main site's
			// records.
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_SITE_CLOSE, P0902.TARGET_SITE.CLOSE_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.Empty(Directory.GetFileSystemEntries(Server("www")));
			Assert.Equal(0L, Records("M"));
		}

		[Fact]
		public void BlogUploadSendsTheBlogFolder()
		{
			// A blog upload sends only the blog folder and not the rest of the site.
			Write("site/shop/server/www/blog/entry.html", "entry");
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_BLOG_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.Equal("entry", File.ReadAllText(Server("www/blog/entry.html")));
			Assert.False(File.Exists(Server("www/index.html")));
		}

		[Fact]
		public void LocalDeleteKeepsTheImageAndDocumentFolders()
		{
			// The local delete keeps local/img and local/doc, removes the other local folders and
			// removes the server copy.
			Write("site/shop/local/img/photo.jpg", "photo");
			Write("site/shop/local/doc/manual.pdf", "doc");
			Write("site/shop/local/work/draft.txt", "draft");
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.LOCAL_DELETE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE));
			Assert.True(File.Exists(Path.Combine(Site, "local/img/photo.jpg")));
			Assert.True(File.Exists(Path.Combine(Site, "local/doc/manual.pdf")));
			Assert.False(Directory.Exists(Path.Combine(Site, "local/work")));
			Assert.False(File.Exists(Path.Combine(Site, "server/www/index.html")));
		}

		[Fact]
		public void TheSurveyListsServerFilesMissingFromTheUploadRecord()
		{
			// A full upload first records every file, so the file added afterwards is the only one
			// unrecorded.
			Assert.Equal(DialogResult.OK, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_UPDATE));
			PutOnServer("www/img/unused.png", "x");
			string shown = null;
			using (new ModalDriver(CloseWhenDone(t => { }), When(f => f.Text == "survey", f =>
			{
				// The message box's text, as Mono's message box form holds it.
				shown = (string)f.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(f);
				Answer(DialogResult.OK)(f);
			})))
			{
				Assert.Equal(DialogResult.OK, main.RunTransfer(P0902.PROCESS_MODE.UNUSED_FILE, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.UPDATE_OVERWRITE, "survey"));
			}
			// The list gives server paths from the FTP root, one per line.
			Assert.Equal("/www/img/unused.png" + Environment.NewLine, shown);
		}

		[Fact]
		public void AWrongPasswordEndsWithTheConnectionMessage()
		{
			TestDatabase.Execute("UPDATE DT_SERVER SET PASSWD = 'wrong'");
			// A failed login shows E003 and the job ends with Abort before sending anything.
			Assert.Equal(DialogResult.Abort, Run(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_UPDATE, Box("E003")));
			Assert.False(File.Exists(Server("www/index.html")));
		}

		[Fact]
		public void CancelStopsARunningTransfer()
		{
			// With a hundred pages, the job is still sending when the first STOR shows in the log
			// and cancel is pressed.
			for (int i = 0; i < 100; i++)
				Write("site/shop/server/www/pages/page" + i + ".html", "page");
			DialogResult result;
			using (new ModalDriver(
				When(f => f is P0902 && Control<TextBox>(f, "txbLog").Text.Contains("STOR "), Press("btnCancel")),
				Box("I024"), CloseWhenDone(t => { })))
			{
				result = main.RunTransfer(P0902.PROCESS_MODE.FTP_UPLOAD, P0902.TARGET_SITE.MAIN_SITE, P0902.UPLOAD_MODE.ALL_UPDATE, "upload");
			}
			// A cancelled upload returns Cancel, leaves fewer than all the pages on the server and
			// records none of them.
			Assert.Equal(DialogResult.Cancel, result);
			Assert.True(Directory.GetFiles(Server("www/pages")).Length < 100);
			Assert.Equal(0L, Records("M"));
		}
	}
}
