/*
 * Drives site selection through the main window. Each test seeds sites into the test database and
 * points AdvanceProperties.AppPath into a temporary folder that is unique to the test instance. A
 * ModalDriver answers the modal windows as they open, one step each, and its Titles list records
 * which windows appeared and in what order. The tests then check the current-site properties, the
 * database rows, the folders on disk and the MDI children. Dispose disposes the main window, if
 * one was made, and removes the temporary folder.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;
using Xunit;
using static CsTests.ModalDriver;

namespace CsTests
{
	public class SiteSelectionTests : IDisposable
	{
		private MainForm window;
		/// <summary>
		/// A new GUID for each instance keeps each test's folders apart from those of every other
		/// test and run.
		/// </summary>
		private readonly string root = Path.Combine(Path.GetTempPath(), "ais1-" + Guid.NewGuid().ToString("N"));

		public SiteSelectionTests()
		{
			TestDatabase.Create();
			// The site and backup folders that the delete test checks lie under root, beside this
			// sys folder.
			AdvanceProperties.AppPath = Path.Combine(root, "sys") + Path.DirectorySeparatorChar;
		}

		/// <summary>The main window, made on the thread that runs the test; showing it opens site
		/// selection.</summary>
		private MainForm main
		{
			// The window is created on first use, so tests that never touch main leave window null
			// and Dispose skips it.
			get { return window ?? (window = new MainForm()); }
		}

		public void Dispose()
		{
			// Only a window that was actually made is disposed; the folder is removed only if a
			// test created it.
			if (window != null)
				window.Dispose();
			if (Directory.Exists(root))
				Directory.Delete(root, true);
		}

		/// <summary>
		/// Inserts one site in full: the server row with SSL off and a capacity of 100, its mode
		/// row, a password row with a fixed password, and layout "L1". It also adds a row keyed
		/// only by SITE_ID in four more tables, so that deletion can be checked in each of them.
		/// </summary>
		public static void AddSite(int id, string name, string folder, string startMode, bool nextDisp, string limiting)
		{
			TestDatabase.Execute("INSERT INTO DT_SERVER (SITE_ID, SITE_NAME, FOLDER_NAME, SSL_USE, MAX_CAPA_SITE) VALUES (?, ?, ?, 0, 100)", id, name, folder);
			TestDatabase.Execute("INSERT INTO DT_MODE_SELECT VALUES (?, ?, ?)", id, startMode, nextDisp);
			TestDatabase.Execute("INSERT INTO DT_PASSWORD VALUES (?, 'pw', ?, 0)", id, limiting);
			TestDatabase.Execute("INSERT INTO DT_LAYOUT VALUES (?, 'L1')", id);
			foreach (string table in new[] { "DT_SITE_FILE", "DT_ORDER_MAIL", "DT_PAGE_INQUIRY", "DT_PAGE_ITEM_INQUIRY" })
				TestDatabase.Execute("INSERT INTO " + table + " (SITE_ID) VALUES (?)", id);
		}

		/// <summary>
		/// Selects the entry whose text equals siteName exactly, then clicks the named button in
		/// the same step.
		/// </summary>
		private static Action<Form> Pick(string siteName, string button)
		{
			return f =>
			{
				ListBox list = Control<ListBox>(f, "lsbSite");
				// FindStringExact returns -1 when no entry matches, and setting SelectedIndex to
				// -1 leaves nothing selected.
				list.SelectedIndex = list.FindStringExact(siteName);
				Control<Button>(f, button).PerformClick();
			};
		}

		private static Action<Form> Password(string text)
		{
			return f =>
			{
				Control<TextBox>(f, "txtPassword").Text = text;
				Control<Button>(f, "btnOk").PerformClick();
			};
		}

		[Fact]
		public void SelectingASiteFromTheMainWindowShowsItsName()
		{
			AddSite(1, "Shop", "shop", "N", false, "");
			using (ModalDriver driver = new ModalDriver(Pick("Shop", "btnSelect"), Press("btnOk")))
			{
				main.Show();
				// Showing the main window opens site selection. Picking Shop leads to the second
				// window, which OK closes, so exactly these two titles are recorded, in order.
				Assert.Equal(new[] { "サイト選択", "モードの選択" }, driver.Titles.ToArray());
			}
			// The chosen site's name, ID, folder, layout and start mode become the current
			// settings.
			Assert.Equal("ais1 - Shop", main.Text);
			Assert.Equal("1", AdvanceProperties.SiteId);
			Assert.Equal("shop", AdvanceProperties.SiteFolderName);
			Assert.Equal("L1", AdvanceProperties.PatternId);
			Assert.Equal("N", AdvanceProperties.EditMode);
			Assert.Equal("0", AdvanceProperties.ModeSelectMode);
		}

		[Fact]
		public void SelectedSiteAsksThePasswordAndTheModeAsTheSiteSays()
		{
			P0001 form = new P0001();
			form.Owner = main;
			P0001Logic logic = new P0001Logic();

			// Limiting "S": the password first, a wrong one is refused; NextDispFlg on: no mode dialog.
			AddSite(1, "S site", "s", "N", true, "S");
			// The first step types a wrong password and then the right one into the same window.
			// The wrong one opens a further modal window while the step waits, and the second step
			// answers it with OK, which is why two titles are recorded.
			using (ModalDriver driver = new ModalDriver(f => { Password("bad")(f); Password("pw")(f); }, Answer(DialogResult.OK)))
			{
				Assert.True(logic.SelectedSite(1, "S site", form));
				Assert.Equal(2, driver.Titles.Count);
			}
			Assert.Equal("N", AdvanceProperties.EditMode);

			// NextDispFlg on, mode "A" with limiting "A": the password, cancelled.
			AddSite(2, "A site", "a", "A", true, "A");
			using (ModalDriver driver = new ModalDriver(Press("btnCancel")))
			{
				// Cancelling the password makes SelectedSite return false, although EditMode
				// already holds the site's "A".
				Assert.False(logic.SelectedSite(2, "A site", form));
				Assert.Equal(new[] { "パスワードの確認" }, driver.Titles.ToArray());
			}
			Assert.Equal("A", AdvanceProperties.EditMode);

			// NextDispFlg off: the mode dialog, preselected from the start mode; "A" then asks the password.
			AddSite(3, "M site", "m", "A", false, "A");
			// The first step checks, before pressing OK, that the rdoAdvance radio button is
			// already checked for start mode "A".
			using (ModalDriver driver = new ModalDriver(
				f => { Assert.True(Control<RadioButton>(f, "rdoAdvance").Checked); Press("btnOk")(f); },
				Password("pw")))
			{
				Assert.True(logic.SelectedSite(3, "M site", form));
				Assert.Equal(new[] { "モードの選択", "パスワードの確認" }, driver.Titles.ToArray());
			}

			// Mode dialog cancelled.
			using (ModalDriver driver = new ModalDriver(Press("btnCancel")))
				Assert.False(logic.SelectedSite(3, "M site", form));

			// Limiting "A" in mode "N" asks nothing.
			AddSite(4, "N site", "n", "N", true, "A");
			// No driver runs here, so any modal window would block the test; the call must
			// complete without opening one.
			Assert.True(logic.SelectedSite(4, "N site", form));
			form.Dispose();
		}

		[Fact]
		public void CancelClearsTheSiteAndNewCreatesOne()
		{
			AdvanceProperties.SiteId = "9";
			// Cancelling selection clears the current site ID, even though one was set beforehand.
			using (new ModalDriver(Press("btnCancel")))
				main.OpenSiteSelection();
			Assert.Equal(string.Empty, AdvanceProperties.SiteId);

			// btnNew opens a further window. Cancelling that window and then the selection window
			// leaves DT_SERVER empty.
			using (new ModalDriver(Press("btnNew"), Press("btnCancel"), Press("btnCancel")))
				main.OpenSiteSelection();
			Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_SERVER"));

			AddSite(4, "Shop", "shop", "N", false, "");
			// With site 4 present, New then OK creates site 5 with edit mode "A", one row in each
			// of the four tables and an empty folder name. It also opens S0603 as the only MDI
			// child.
			using (new ModalDriver(Press("btnNew"), Press("btnOk")))
				main.OpenSiteSelection();
			Assert.Equal("5", AdvanceProperties.SiteId);
			Assert.Equal("A", AdvanceProperties.EditMode);
			foreach (string table in new[] { "DT_SERVER", "DT_MODE_SELECT", "DT_PASSWORD", "DT_LAYOUT" })
				Assert.Equal(1L, TestDatabase.Scalar("SELECT COUNT(*) FROM " + table + " WHERE SITE_ID = 5"));
			Assert.Equal(string.Empty, new DtSiteSaveDataAccess().GetSiteFolderName(5));
			Assert.IsType<S0603>(Assert.Single(main.MdiChildren));
		}

		[Fact]
		public void ClosingSiteSelectionOtherThanByOkLeavesNoCurrentSite()
		{
			AddSite(1, "Shop", "shop", "N", true, "S");
			main.SetSiteName("Old");
			// Shop has limiting "S", so picking it asks for the password. Cancelling the password
			// returns to the selection window, and the third step closes that window without OK.
			using (ModalDriver driver = new ModalDriver(Pick("Shop", "btnSelect"), Press("btnCancel"), f => f.Close()))
			{
				main.OpenSiteSelection();
				Assert.Equal(new[] { "サイト選択", "パスワードの確認", "サイト選択" }, driver.Titles.ToArray());
			}
			Assert.Equal(string.Empty, AdvanceProperties.SiteId);
			Assert.Equal(string.Empty, AdvanceProperties.EditMode);
			Assert.Equal(MainForm.TITLE, main.Text);
			// With no current site, OpenSiteSettings returns null.
			Assert.Null(main.OpenSiteSettings());
		}

		[Fact]
		public void ASecondSettingsClickGivesTheOpenScreenWhichFitsTheMainWindow()
		{
			AddSite(1, "Shop", "shop", "N", true, "");
			using (new ModalDriver(Pick("Shop", "btnSelect")))
				main.Show();
			S0603 settings = main.OpenSiteSettings();
			// A second call returns the screen that is already open, so main still has exactly one
			// MDI child.
			Assert.Same(settings, main.OpenSiteSettings());
			Assert.Single(main.MdiChildren);
			Size room = main.Controls.OfType<MdiClient>().Single().ClientSize;
			// The screen's bounds must lie inside the MDI client area; on failure, the message
			// shows both values.
			Assert.True(new Rectangle(Point.Empty, room).Contains(settings.Bounds), room + " " + settings.Bounds);
			Point place = settings.Location;
			Size size = main.Size;
			settings.Close();
			S0603 next = main.OpenSiteSettings();
			Assert.NotSame(settings, next);
			// The reopened screen takes the same place as before, and main keeps its size.
			Assert.Equal(place, next.Location);
			Assert.Equal(size, main.Size);
		}

		[Fact]
		public void TheOpenSettingsScreenClosesBeforeTheSiteCanChange()
		{
			AddSite(1, "SiteOne", "one", "N", true, "");
			AddSite(2, "SiteTwo", "two", "N", true, "");
			using (new ModalDriver(Pick("SiteTwo", "btnSelect")))
				main.Show();
			S0603 settings = main.OpenSiteSettings();
			// Changing this text box leaves the settings screen with unsaved edits before
			// selection is reopened.
			Control<TextBox>(settings, "txbPerlPath").Text = "/usr/local/bin/perl";

			// Its close asks about the edits; Cancel keeps the screen, the site and no selection.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.Cancel)))
			{
				main.OpenSiteSelection();
				Assert.Equal(new[] { "ais1 Q005" }, driver.Titles.ToArray());
			}
			Assert.False(settings.IsDisposed);
			// The site did not change, and the settings screen stays open.
			Assert.Equal("2", AdvanceProperties.SiteId);

			// Answering No discards the edits and closes the settings screen; selection then opens
			// and switches to SiteOne.
			using (ModalDriver driver = new ModalDriver(Answer(DialogResult.No), Pick("SiteOne", "btnSelect")))
			{
				main.OpenSiteSelection();
				Assert.Equal(new[] { "ais1 Q005", "サイト選択" }, driver.Titles.ToArray());
			}
			Assert.True(settings.IsDisposed);
			Assert.Equal("1", AdvanceProperties.SiteId);
			// The settings screen, opened afresh, shows the newly selected site's name.
			Assert.Equal("SiteOne", Control<TextBox>(main.OpenSiteSettings(), "txbSiteName").Text);
		}

		[Fact]
		public void DeleteRemovesTheSiteFoldersAndRowsOnly()
		{
			AddSite(1, "Shop", "shop", "N", false, "");
			AddSite(2, "Blog", "blog", "N", false, "");
			foreach (string folder in new[] { "site/shop/server/www", "backup/shop", "site/blog" })
				Directory.CreateDirectory(Path.Combine(root, folder));
			// Marking the file read-only checks that such a file does not stop its site folder
			// from being deleted.
			string readOnly = Path.Combine(root, "site/shop/server/www/index.html");
			File.WriteAllText(readOnly, "x");
			File.SetAttributes(readOnly, FileAttributes.ReadOnly);

			// Within the first step, btnDelete opens the Q030 confirmation, answered Yes, and then
			// I027, answered OK. After both, one entry is left in the list and Cancel closes the
			// selection window.
			using (ModalDriver driver = new ModalDriver(
				f => { Pick("Shop", "btnDelete")(f); Assert.Equal(1, Control<ListBox>(f, "lsbSite").Items.Count); Press("btnCancel")(f); },
				Answer(DialogResult.Yes), Answer(DialogResult.OK)))
			{
				main.OpenSiteSelection();
				Assert.Equal(new[] { "サイト選択", "ais1 Q030", "ais1 I027" }, driver.Titles.ToArray());
			}
			Assert.False(Directory.Exists(Path.Combine(root, "site/shop")));
			Assert.False(Directory.Exists(Path.Combine(root, "backup/shop")));
			Assert.True(Directory.Exists(Path.Combine(root, "site/blog")));
			// The table names come from a resource string, one per line. In each table, site 1's
			// rows must be gone and site 2's must remain.
			foreach (string table in SHARP.Advance.Win.UserInterface.Properties.Resources.DELETE_TABLE_NAME.Split('\n'))
			{
				Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM " + table + " WHERE SITE_ID = 1"));
				Assert.NotEqual(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM " + table + " WHERE SITE_ID = 2"));
			}

			// A site without a folder name deletes no folder at all.
			TestDatabase.Execute("UPDATE DT_SERVER SET FOLDER_NAME = '' WHERE SITE_ID = 2");
			// Site 2's folder name is now empty, so the folder delete for that site must leave
			// site/blog in place.
			new P0001Logic().SiteFolderDelete(2);
			Assert.True(Directory.Exists(Path.Combine(root, "site/blog")));
		}
	}
}
