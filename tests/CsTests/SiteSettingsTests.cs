/*
 * Drives the site settings screen S0603 from the main window against a freshly made database and a
 * temporary folder tree. It checks what a save writes to the tables and how it renames or creates
 * the site's folders. The constructor seeds two sites and their folders, and each test opens the
 * screen through Open, which points the screen's private SystemFolder at the temporary root so
 * that folder moves stay inside it. ModalDriver steps answer the message boxes a call raises, and
 * the recorded titles, such as "ais1 Q028", show which prompts appeared and in what order. Dispose
 * closes the main window and deletes the whole temporary tree.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;
using Xunit;
using static CsTests.ModalDriver;

namespace CsTests
{
	public class SiteSettingsTests : IDisposable
	{
		/// <summary>
		/// A new GUID on each instance gives every test its own folder tree, since xUnit builds a
		/// fresh instance for each test.
		/// </summary>
		private readonly string root = Path.Combine(Path.GetTempPath(), "ais1-" + Guid.NewGuid().ToString("N"));
		private readonly MainForm main = new MainForm();

		public SiteSettingsTests()
		{
			// The database is rebuilt from the schema before the main window shows, so earlier
			// tests leave nothing behind.
			TestDatabase.Create();
			// Showing the main window raises a modal form, and pressing its btnCancel lets Show
			// return.
			using (new ModalDriver(Press("btnCancel")))
				main.Show();
			// Site 1 is the site under edit. Its server row is filled so every field check passes
			// as loaded, and its order mail starts at the old address that later saves compare
			// against.
			SiteSelectionTests.AddSite(1, "Shop", "shop", "N", false, "");
			TestDatabase.Execute("UPDATE DT_SERVER SET FTP_ADDR = 'ftp.example.jp', HTML_INIT_FOLDER = 'www', URL = 'http://example.jp', PERL_PATH = '/usr/bin/perl', SENDMAIL_PATH = '/usr/sbin/sendmail', FTPID = 'user', PASSWD = 'secret', MAIL_ADDRESS = 'old@example.jp' WHERE SITE_ID = 1");
			TestDatabase.Execute("UPDATE DT_ORDER_MAIL SET MAIL_ADDRESS = 'old@example.jp'");
			// Site 2 owns the name "Blog" and the folder "blog" that the duplicate checks refuse,
			// and an upload record that a save of site 1 must leave in place.
			SiteSelectionTests.AddSite(2, "Blog", "blog", "N", false, "");
			// These are the site's folder and its backup folder, and both move when the folder
			// name changes.
			Directory.CreateDirectory(Path.Combine(root, "site/shop/server"));
			Directory.CreateDirectory(Path.Combine(root, "backup/shop"));
			Directory.CreateDirectory(Path.Combine(root, "site/blog"));
			// This is the setup tree that a site without a folder name receives on its first save;
			// only config_data.cgi is copied in, from beside the test assembly.
			string setup = Path.Combine(root, "sys/setup");
			foreach (string folder in new[] { "server/www/cgi-bin", "server/ssl", "local/img", "local/doc" })
				Directory.CreateDirectory(Path.Combine(setup, folder));
			File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup/server/www/cgi-bin/config_data.cgi"),
				Path.Combine(setup, "server/www/cgi-bin/config_data.cgi"));
			// Makes site 1 the site the screen loads and saves.
			AdvanceProperties.SiteId = "1";
		}

		public void Dispose()
		{
			main.Dispose();
			// A recursive delete removes whatever the test created or moved under the root.
			Directory.Delete(root, true);
		}

		/// <summary>The screen as the main window opens it, its system folder at the test's root.</summary>
		private S0603 Open()
		{
			S0603 screen = main.OpenSiteSettings();
			// SystemFolder is private, so it is set by reflection; if the field were renamed,
			// GetField would return null and this call would throw.
			typeof(S0603).GetField("SystemFolder", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(screen, root);
			return screen;
		}

		private static void Type(Form screen, string field, string text)
		{
			Control<TextBox>(screen, field).Text = text;
		}

		private static string Server(string column)
		{
			// The column name is spliced into the SQL, so only fixed column names belong here.
			// Convert.ToString turns a boolean cell into "True" and a null cell into an empty
			// string.
			return Convert.ToString(TestDatabase.Scalar("SELECT " + column + " FROM DT_SERVER WHERE SITE_ID = 1"));
		}

		[Fact]
		public void SavingASiteWritesItsSettingsAndMovesItsFolders()
		{
			S0603 screen = Open();
			Assert.Equal("ftp.example.jp", Control<TextBox>(screen, "txbFTPAddress").Text);
			// The SSL folder field is enabled only while ckbSSLUse is checked.
			Assert.False(Control<TextBox>(screen, "txbSSLHostInitialFolder").Enabled);
			Control<CheckBox>(screen, "ckbSSLUse").Checked = true;
			Assert.True(Control<TextBox>(screen, "txbSSLHostInitialFolder").Enabled);
			Type(screen, "txbSiteName", "Shop 2");
			Type(screen, "txbFolderName", "shop2");
			Type(screen, "txbSSLHostInitialFolder", "ssl/shop");
			Type(screen, "txbSSLSiteAddress", "https://example.jp");
			Type(screen, "txbMailAddress", "new@example.jp");
			// The log is deleted first, so the later read sees only this save, which must show the
			// password masked.
			File.Delete(Logging.LogFile);
			// Q028 asks whether the new mail address should go to the forms. Yes copies it into
			// DT_ORDER_MAIL and both inquiry tables, and I001 then reports the save.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.Yes), Answer(DialogResult.OK)))
			{
				Assert.True(screen.SaveData());
				Assert.Equal(new[] { "ais1 Q028", "ais1 I001" }, driver.Titles.ToArray());
			}
			Assert.Equal("Shop 2", Server("SITE_NAME"));
			Assert.Equal("shop2", Server("FOLDER_NAME"));
			Assert.Equal("True", Server("SSL_USE"));
			Assert.Equal("new@example.jp", TestDatabase.Scalar("SELECT MAIL_ADDRESS FROM DT_ORDER_MAIL WHERE SITE_ID = 1"));
			Assert.Equal("new@example.jp", TestDatabase.Scalar("SELECT RECIEVE_MAIL FROM DT_PAGE_INQUIRY WHERE SITE_ID = 1"));
			Assert.Equal("new@example.jp", TestDatabase.Scalar("SELECT RECIEVE_MAIL FROM DT_PAGE_ITEM_INQUIRY WHERE SITE_ID = 1"));
			// The folder rename drops site 1's upload record, while site 2's record stays.
			Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_ID = 1"));
			Assert.Equal(1L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_ID = 2"));
			Assert.True(Directory.Exists(Path.Combine(root, "site/shop2/server")));
			Assert.True(Directory.Exists(Path.Combine(root, "backup/shop2")));
			// The old folder is moved, not copied.
			Assert.False(Directory.Exists(Path.Combine(root, "site/shop")));
			// The main window's title follows the new site name.
			Assert.Equal("ais1 - Shop 2", main.Text);
			string log = File.ReadAllText(Logging.LogFile);
			Assert.Contains("********", log);
			Assert.DoesNotContain("secret", log);
		}

		[Fact]
		public void ANewSiteGetsTheSetupFolder()
		{
			// With the folder and site name empty, the site counts as new, so the save copies the
			// setup tree into its folder.
			TestDatabase.Execute("UPDATE DT_SERVER SET FOLDER_NAME = '', SITE_NAME = '' WHERE SITE_ID = 1");
			S0603 screen = Open();
			Type(screen, "txbSiteName", "New shop");
			Type(screen, "txbFolderName", "newshop");
			// Closing this new site saves without the Q005 question, so only the I001 box appears.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.OK)))
			{
				screen.Close();
				Assert.Equal(new[] { "ais1 I001" }, driver.Titles.ToArray());
			}
			Assert.True(screen.IsDisposed);
			Assert.True(File.Exists(Path.Combine(root, "site/newshop/server/www/cgi-bin/config_data.cgi")));
			Assert.True(Directory.Exists(Path.Combine(root, "site/newshop/local/img")));
			Assert.Equal("newshop", Server("FOLDER_NAME"));
			// The mail address was not edited, so no Q028 appears and the forms keep the old
			// address.
			Assert.Equal("old@example.jp", TestDatabase.Scalar("SELECT MAIL_ADDRESS FROM DT_ORDER_MAIL WHERE SITE_ID = 1"));
		}

		[Fact]
		public void EachFieldCheckRefusesBadInputAndFocusesTheField()
		{
			S0603 screen = Open();
			// Each pair names a field and a value its check refuses, including blanks, site 2's
			// name and folder, a space, and trailing slashes.
			string[][] cases =
			{
				new[] { "txbSiteName", "" }, new[] { "txbSiteName", "Blog" },
				new[] { "txbFolderName", "a b" }, new[] { "txbFolderName", "blog" }, new[] { "txbFolderName", "" },
				new[] { "txbFTPAddress", "" },
				new[] { "txbHTMLHostInitialFolder", "public" }, new[] { "txbHTMLHostInitialFolder", "www/" },
				new[] { "txbHTMLAddress", "https://example.jp" }, new[] { "txbHTMLAddress", "http://example.jp/" },
				new[] { "txbPerlPath", "" }, new[] { "txbSendMailPath", "/usr/sbin/" },
				new[] { "txbFTPID", "" }, new[] { "txbPassword", "pass word" },
				new[] { "txbMailAddress", "mail" },
			};
			foreach (string[] bad in cases)
			{
				// The loaded value is typed back after each case, so each refusal comes from that
				// case's field alone.
				string good = Control<TextBox>(screen, bad[0]).Text;
				Type(screen, bad[0], bad[1]);
				using (ModalDriver driver = new ModalDriver(Answer(DialogResult.OK)))
				{
					Assert.False(screen.SaveData());
					Assert.Equal(new[] { "ais1 W003" }, driver.Titles.ToArray());
				}
				// The refused field takes the focus, and the field name serves as the assert
				// message.
				Assert.True(Control<TextBox>(screen, bad[0]).Focused, bad[0]);
				Type(screen, bad[0], good);
			}

			// With SSL on, the two SSL fields are refused as loaded, one after the other. A valid
			// value is typed after each so the next check can be reached.
			Control<CheckBox>(screen, "ckbSSLUse").Checked = true;
			foreach (string field in new[] { "txbSSLHostInitialFolder", "txbSSLSiteAddress" })
			{
				using (new ModalDriver(Answer(DialogResult.OK)))
					Assert.False(screen.SaveData());
				Assert.True(Control<TextBox>(screen, field).Focused, field);
				Type(screen, field, field == "txbSSLSiteAddress" ? "https://example.jp" : "ssl");
			}
			Control<TextBox>(screen, "uneSiteMaxCapacity").Text = "";
			using (new ModalDriver(Answer(DialogResult.OK)))
				Assert.False(screen.SaveData());
			// None of the refused saves reached the database.
			Assert.Equal("Shop", Server("SITE_NAME"));
		}

		[Fact]
		public void MailAndSiteFileRulesFollowWhatChanged()
		{
			S0603 screen = Open();
			// A new address answered No: the site keeps it, the forms' addresses stay.
			Type(screen, "txbMailAddress", "new@example.jp");
			// The HTML address also changes, and the count below shows that this keeps the upload
			// record.
			Type(screen, "txbHTMLAddress", "http://www.example.jp");
			// No to Q028 saves the site's own address but keeps the forms' addresses.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.No), Answer(DialogResult.OK)))
				Assert.True(screen.SaveData());
			Assert.Equal("new@example.jp", Server("MAIL_ADDRESS"));
			Assert.Equal("old@example.jp", TestDatabase.Scalar("SELECT MAIL_ADDRESS FROM DT_ORDER_MAIL WHERE SITE_ID = 1"));
			// The URL is no reason to forget the uploaded files.
			Assert.Equal(1L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_ID = 1"));

			// Each of these changes empties site 1's upload record. A row is inserted before each
			// save so that the count reflects that save alone. The mail address is unchanged, so
			// only I001 shows.
			foreach (string[] change in new[] { new[] { "txbFTPAddress", "ftp2.example.jp" }, new[] { "txbHTMLHostInitialFolder", "www/shop" }, new[] { "txbSSLHostInitialFolder", "ssl" } })
			{
				TestDatabase.Execute("INSERT INTO DT_SITE_FILE (SITE_ID) VALUES (1)");
				Type(screen, change[0], change[1]);
				using (ModalDriver driver = new ModalDriver(Answer(DialogResult.OK)))
				{
					Assert.True(screen.SaveData());
					Assert.Equal(new[] { "ais1 I001" }, driver.Titles.ToArray());
				}
				Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SITE_FILE WHERE SITE_ID = 1"));
			}
		}

		[Fact]
		public void AFailedSaveRollsBackAllItsWrites()
		{
			// Dropping a table the save writes makes it fail with E999. The order mail and the
			// server row then keep their old values, so the earlier writes are undone.
			TestDatabase.Execute("DROP TABLE DT_PAGE_ITEM_INQUIRY");
			S0603 screen = Open();
			Type(screen, "txbMailAddress", "new@example.jp");
			Type(screen, "txbSiteName", "Changed");
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.Yes), Answer(DialogResult.OK)))
			{
				// The button is pressed instead of calling SaveData, so the failure goes through
				// the button's handler.
				Press("btnSettingSave")(screen);
				Assert.Equal(new[] { "ais1 Q028", "ais1 E999" }, driver.Titles.ToArray());
			}
			Assert.Equal("old@example.jp", TestDatabase.Scalar("SELECT MAIL_ADDRESS FROM DT_ORDER_MAIL WHERE SITE_ID = 1"));
			Assert.Equal("Shop", Server("SITE_NAME"));
		}

		[Fact]
		public void ClosingWithEditsAsksToSave()
		{
			S0603 screen = Open();
			Type(screen, "txbSiteName", "Kept open");
			// Cancel at Q005 keeps the screen open with its edits.
			using (new ModalDriver(Answer(DialogResult.Cancel)))
				screen.Close();
			Assert.False(screen.IsDisposed);

			Type(screen, "txbSiteName", "");
			// Yes with an empty name runs the save, and the W003 refusal stops the close.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.Yes), Answer(DialogResult.OK)))
			{
				screen.Close();
				Assert.Equal(new[] { "ais1 Q005", "ais1 W003" }, driver.Titles.ToArray());
			}
			Assert.False(screen.IsDisposed);

			Type(screen, "txbSiteName", "Saved on close");
			using (new ModalDriver(Answer(DialogResult.Yes), Answer(DialogResult.OK)))
				screen.Close();
			Assert.True(screen.IsDisposed);
			Assert.Equal("Saved on close", Server("SITE_NAME"));

			screen = Open();
			Type(screen, "txbSiteName", "Discarded");
			// No at Q005 closes without saving.
			using (new ModalDriver(Answer(DialogResult.No)))
				screen.Close();
			Assert.True(screen.IsDisposed);
			Assert.Equal("Saved on close", Server("SITE_NAME"));
		}
	}
}
