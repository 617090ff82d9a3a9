/*
 * Runs the data-access classes against the test database. The constructor creates it and seeds
 * site 7 into the server, password and mode tables. xUnit makes a new instance for each test, so
 * the seeding runs before every test. The tests read rows back through the access classes and
 * write upload records through P0902Logic. They also check that a shared AdvanceDataAcccessUtil
 * transaction can be rolled back and that a job schedule leaves it committed and closed.
 */
using System;
using System.Collections;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;
using Xunit;

namespace CsTests
{
	public class DataAccessTests
	{
		public DataAccessTests()
		{
			TestDatabase.Create();
			AdvanceProperties.SiteId = "7";
			TestDatabase.Execute("INSERT INTO DT_SERVER (SITE_ID, SITE_NAME, FOLDER_NAME) VALUES (7, 'Shop', 'shop')");
			// The values bind by position to the ? markers, and the final true is read back below
			// as CookieProcess.
			TestDatabase.Execute("INSERT INTO DT_PASSWORD VALUES (?, ?, ?, ?)", 7, "secret", "S", true);
			TestDatabase.Execute("INSERT INTO DT_MODE_SELECT VALUES (?, ?, ?)", 7, "N", false);
		}

		[Fact]
		public void RowsReadBackWithEachColumnType()
		{
			ArrayList sites = new DtSiteSaveDataAccess().GetSiteList();
			SelectedSiteData site = Assert.IsType<SelectedSiteData>(Assert.Single(sites));
			Assert.Equal(7, site.SiteId);
			Assert.Equal("Shop", site.SiteSaveName);
			Assert.Equal("shop", new DtSiteSaveDataAccess().GetSiteFolderName(7));

			DtPasswordData password = new DtPasswordDataAccess().GetPasswordInfo(7);
			Assert.Equal("secret", password.Password);
			Assert.Equal("S", password.LimitingOperation);
			Assert.True(password.CookieProcess);

			ModeSelectInfoData mode = new DtModeSelectDataAccess().GetModeSelectInfo(7);
			Assert.Equal(7, mode.SiteId);
			Assert.Equal("N", mode.StartMode);
			Assert.False(mode.NextDispFlg);
		}

		[Fact]
		public void AnUploadRecordIsWrittenAndReadBackWithEachColumnType()
		{
			// The extra ticks give the stamp a sub-second fraction, so the round trip must keep
			// full tick precision and not just whole seconds.
			DateTime stamp = new DateTime(2024, 5, 6, 7, 8, 9).AddTicks(1234567);
			P0902List files = new P0902List { new P0902Data { Name = "index.html", LocalFullPath = "/site/www/index.html", ServerFullPath = "/www/index.html", Type = Dart.PowerTCP.SecureFtp.EntryType.File, FileSize = 1234, LastUpdate = stamp } };
			// Only the second list holds a file, and it is recorded for the test site alone, which
			// is why the main-site read below comes back empty.
			new P0902Logic().SetSiteFileInfo(new P0902List(), files, new P0902List(), new P0902List(), P0902.TARGET_SITE.TEST_SITE);

			P0902Data read = Assert.Single(new P0902Logic().GetSiteFileInfo(P0902.TARGET_SITE.TEST_SITE));
			Assert.Equal("index.html", read.Name);
			Assert.Equal("/site/www/index.html", read.LocalFullPath);
			Assert.Equal("/www/index.html", read.ServerFullPath);
			Assert.Equal(Dart.PowerTCP.SecureFtp.EntryType.File, read.Type);
			Assert.Equal(1234L, read.FileSize);
			Assert.Equal(stamp, read.LastUpdate);
			// The written row's update flag must come back from the database as boolean false.
			Assert.Equal(false, TestDatabase.Scalar("SELECT UPDATE_FLG FROM DT_SITE_FILE"));
			Assert.Empty(new P0902Logic().GetSiteFileInfo(P0902.TARGET_SITE.MAIN_SITE));

			// An upload to both sites is recorded under the main site and read back from there.
			new P0902Logic().SetSiteFileInfo(new P0902List(), files, new P0902List(), new P0902List(), P0902.TARGET_SITE.ALL_SITE);
			Assert.Equal("index.html", Assert.Single(new P0902Logic().GetSiteFileInfo(P0902.TARGET_SITE.ALL_SITE)).Name);
		}

		[Fact]
		public void AMissingRowIsAnAdvanceException()
		{
			// Site 8 has no mode row, so the lookup must throw AdvanceException.
			Assert.Throws<AdvanceException>(() => new DtModeSelectDataAccess().GetModeSelectInfo(8));
		}

		[Fact]
		public void RolledBackWritesLeaveNothingAndScheduleCommits()
		{
			string[] tables = { "DT_PASSWORD", "DT_MODE_SELECT" };
			AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();
			dac.BeginTrans();
			new SiteDeleteDataAccess().DeleteSiteData(tables, 7, dac);
			Assert.True(dac.IsTransaction());
			dac.Rollback();
			Assert.False(dac.IsTransaction());
			// Calling Rollback a second time, with no transaction open, must not throw.
			dac.Rollback();
			// Site 7's password row is still there, so the delete made inside the rolled-back
			// transaction left no trace.
			Assert.Equal(1L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_PASSWORD"));

			dac.BeginTrans();
			new SiteDeleteDataAccess().DeleteSiteData(tables, 7, dac);
			// Scheduling a job with the open transaction commits it: afterwards the transaction is
			// closed and both tables are empty.
			new JobSchedule().Schedule("P0001", dac);
			Assert.False(dac.IsTransaction());
			Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_PASSWORD"));
			Assert.Equal(0L, TestDatabase.Scalar("SELECT COUNT(*) FROM DT_MODE_SELECT"));
		}
	}
}
