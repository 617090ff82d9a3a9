/*
 * Tests FTPProcess in two ways. Static helpers convert listing fields, choose transfer modes and
 * match permission patterns, and need no server. Other tests walk, delete and transfer against a
 * local FTP server with a fixed account. Connect wires each FTPProcess so that every message-log
 * line lands in messages, which the retry test inspects. The walk test builds a local tree under
 * /tmp/ais1-ftp and then reads it back through the server paths under /walk.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Dart.PowerTCP.SecureFtp;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.UserInterface;
using Xunit;

namespace CsTests
{
	/// <summary>The rules that FTPProcess rests on; the walks run against the FTP server of .ci/run.</summary>
	public class FtpProcessTests
	{
		/// <summary>
		/// Collects the FtpMessageLog text of each FTPProcess made by Connect; each test instance
		/// gets its own list.
		/// </summary>
		private readonly List<string> messages = new List<string>();

		private FTPProcess Connect()
		{
			FTPProcess ftp = new FTPProcess("127.0.0.1", "ais1", "ais1pass", new Logging(typeof(FtpProcessTests)));
			ftp.FtpMessageLog += (sender, e) => messages.Add(e.Log);
			ftp.FtpConnectChanged += (sender, e) => { };
			ftp.FtpTraceLog += (sender, e) => { };
			return ftp;
		}

		[Fact]
		public void PermissionsAndDatesAreReadFromTheListingForm()
		{
			// Each rwx triad becomes one octal digit: rwx is 7, r-x is 5 and r-- is 4, which gives
			// "754". The leading type character adds no digit, and null gives an empty string.
			Assert.Equal("754", FTPProcess.ConvertPermissionsString("-rwxr-xr--"));
			Assert.Equal("700", FTPProcess.ConvertPermissionsString("drwx------"));
			Assert.Equal(string.Empty, FTPProcess.ConvertPermissionsString(null));

			// A stamp in year form has no time, so it reads as 12:00 of that day. A stamp in time
			// form takes the year that puts it within the past year. Text that cannot be read
			// falls back to about the current time.
			Assert.Equal(new DateTime(2020, 1, 5, 12, 0, 0), FTPProcess.ConvertDateString("Jan  5  2020"));
			DateTime recent = FTPProcess.ConvertDateString("Jan  5 10:00");
			Assert.Equal(new DateTime(recent.Year, 1, 5, 10, 0, 0), recent);
			Assert.True(recent <= DateTime.Now && recent > DateTime.Now.AddYears(-1));
			Assert.True(DateTime.Now - FTPProcess.ConvertDateString("not a date") < TimeSpan.FromMinutes(1));
		}

		[Fact]
		public void TheTransferModeFollowsTheExtension()
		{
			// The extension matches regardless of case or a leading dot, and an unknown or empty
			// extension gives ASCII.
			Assert.Equal(P0902List.TRANSFER_MODE.BINARY, FTPProcess.GetTransferMode(".PNG"));
			Assert.Equal(P0902List.TRANSFER_MODE.BINARY, FTPProcess.GetTransferMode("zip"));
			Assert.Equal(P0902List.TRANSFER_MODE.ASCII, FTPProcess.GetTransferMode(".html"));
			Assert.Equal(P0902List.TRANSFER_MODE.ASCII, FTPProcess.GetTransferMode(string.Empty));
		}

		[Fact]
		public void TheFirstMatchingPermissionWins()
		{
			// The permission pattern lists are static, so they are cleared both before and after
			// the test to keep other tests unaffected.
			FTPProcess.ClearFilePermission();
			FTPProcess.ClearDirPermission();
			try
			{
				FTPProcess.AddFilePermission(@"\.cgi$", "755");
				// Patterns are tried in the order they were added. ".*" would also match form.cgi,
				// but the earlier cgi pattern wins. No directory pattern exists here, so a folder
				// gets an empty string.
				FTPProcess.AddFilePermission(".*", "644");
				Assert.Equal("755", FTPProcess.GetFilePermission("/www/cgi-bin/form.cgi"));
				Assert.Equal("644", FTPProcess.GetFilePermission("/www/index.html"));
				Assert.Equal(string.Empty, FTPProcess.GetDirectoryPermission("/www/img"));
				// DoChmod returns false for a path that carries a line break and a second command.
				Assert.False(Connect().DoChmod("/www/a.html\r\nDELE /www/b.html", "644"));
			}
			finally
			{
				FTPProcess.ClearFilePermission();
				FTPProcess.ClearDirPermission();
			}
		}

		[Fact]
		public void WalksFilterByAllowAndExcludeInAscendingAndDescendingOrder()
		{
			string root = "/tmp/ais1-ftp/walk";
			if (Directory.Exists(root))
				Directory.Delete(root, true);
			foreach (string file in new[] { "a.html", "sub/b.html", "sub/deep/c.png", "sub/deep/more/f.html", "skip/d.html", "other/e.html" })
			{
				Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(root, file)));
				File.WriteAllText(Path.Combine(root, file), "x");
			}
			FTPProcess ftp = Connect();
			// Allow entries are regular expressions matched against server paths. The skip folder
			// is allowed but also excluded, and "other" matches no allow pattern, so both stay out
			// of the walks.
			ftp.AddAllowPath("^/walk/(a|sub|skip)");
			ftp.AddExcludePath("/walk/skip");

			P0902List dirs = new P0902List(), files = new P0902List();
			Assert.True(ftp.GetServerDirectoryFileAsc("/walk", dirs, files));
			// At every level a folder comes before its subfolders and its files before theirs.
			Assert.Equal(new[] { "/walk/sub", "/walk/sub/deep", "/walk/sub/deep/more" }, dirs.Select(d => d.ServerFullPath));
			Assert.Equal(new[] { "/walk/a.html", "/walk/sub/b.html", "/walk/sub/deep/c.png", "/walk/sub/deep/more/f.html" }, files.Select(f => f.ServerFullPath));
			// c.png is third in walk order, and its .png extension makes it binary.
			Assert.Equal(P0902List.TRANSFER_MODE.BINARY, files[2].TransferMode);
			Assert.Equal("644", files[0].Permission);

			dirs.Clear();
			files.Clear();
			Assert.True(ftp.GetServerDirectoryFileDesc("/walk", dirs, files));
			// The descending walk returns the deepest folder first, the reverse of the ascending
			// order.
			Assert.Equal(new[] { "/walk/sub/deep/more", "/walk/sub/deep", "/walk/sub" }, dirs.Select(d => d.ServerFullPath));

			// Paths outside the allow list or on the exclude list are never deleted.
			Assert.True(ftp.DoDelete("/walk/other/e.html"));
			// DoDelete returns true even for a path that it leaves alone.
			Assert.True(ftp.DoDelete("/walk/skip"));
			// The local file behind the disallowed server path still exists.
			Assert.True(File.Exists(Path.Combine(root, "other/e.html")));
			ftp.DoClose();
			Directory.Delete(root, true);
		}

		[Fact]
		public void AFailedTransferIsRetriedThenReported()
		{
			FTPProcess ftp = Connect();
			// The local file does not exist, so the upload fails. Before the final error, three
			// numbered retry messages are logged in order.
			Assert.False(ftp.DoStore("/no/such/file.html", "/file.html", P0902List.TRANSFER_MODE.ASCII));
			Assert.Equal(new[] { "retry (1) error. continue ", "retry (2) error. continue ", "retry (3) error. continue " },
				messages.Where(m => m.StartsWith("retry")).ToArray());
			Assert.Contains("upload retry error. /no/such/file.html", messages);

			messages.Clear();
			// With RetryCount at zero, a failed download is reported with no retry messages at
			// all.
			ftp.RetryCount = 0;
			Assert.False(ftp.DoRetr("/no-such-file.html", Path.GetTempFileName(), P0902List.TRANSFER_MODE.ASCII));
			Assert.DoesNotContain(messages, m => m.StartsWith("retry ("));
			ftp.DoClose();
		}
	}
}
