// Stand-in for Dart.PowerTCP.SecureFtp, a commercial FTP client that no package registry serves.
// It holds only the members that the FTP transfer code calls and hands the protocol work on to
// the FluentFTP package. Each blocking call runs on a worker thread; while DoEvents is set, the
// calling (UI) thread keeps processing its messages until the call is done, so the events raised
// from the worker reach the window and a Cancel button can abort the transfer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using FluentFTP;
using FluentFTP.Exceptions;

namespace Dart.PowerTCP.SecureFtp
{
	public enum FileType { Ascii, Binary }

	public enum StoreType { Replace }

	public enum FtpCommand { Cwd, Mkd, Noop, Rmd, Site }

	public enum EntryType { File, Directory, Link }

	/// <summary>Unix: the entries were read from a Unix-style listing; Raw: the listing could not be read.</summary>
	public enum ListingFormat { Unix, Raw }

	public delegate void SegmentEventHandler(object sender, SegmentEventArgs e);

	/// <summary>One line sent or received on the control connection.</summary>
	public class SegmentEventArgs : EventArgs
	{
		public SegmentEventArgs(object segment)
		{
			Segment = segment;
		}

		public object Segment { get; private set; }
	}

	public class FtpProgressEventArgs : EventArgs
	{
	}

	/// <summary>The server answered a command with an error reply.</summary>
	public class ProtocolException : Exception
	{
		public ProtocolException(string message, Exception inner = null)
			: base(message, inner)
		{
		}
	}

	/// <summary>The reply to a command sent with Ftp.Invoke.</summary>
	public class Invoke
	{
		internal Invoke(string reply)
		{
			Reply = reply;
		}

		public string Reply { get; private set; }
	}

	public class FtpFile
	{
		internal FtpFile(string remoteFileName, string localFileName, long count)
		{
			RemoteFileName = remoteFileName;
			LocalFileName = localFileName;
			Count = count;
			Length = count;
		}

		public string RemoteFileName { get; private set; }
		public string LocalFileName { get; private set; }
		/// <summary>Bytes transferred.</summary>
		public long Count { get; private set; }
		public long Length { get; private set; }
	}

	/// <summary>One line of a Unix-style listing.</summary>
	public class ListEntry
	{
		public EntryType Type { get; internal set; }
		public string Name { get; internal set; }
		public long Size { get; internal set; }
		/// <summary>The mode string, such as "-rwxr-xr-x".</summary>
		public string Permissions { get; internal set; }
		/// <summary>As the listing shows it: "Jan  5 10:00", or "Jan  5  2020" for an older entry.</summary>
		public string TimeStamp { get; internal set; }
	}

	public class Listing : IEnumerable<ListEntry>
	{
		private static readonly Regex unixLine = new Regex(
			@"^([-dlbcps])([-rwxsStT]{9})\S*\s+\d+\s+\S+\s+\S+\s+(\d+)\s+([A-Za-z]{3})\s+(\d{1,2})\s+(\d{1,2}:\d{2}|\d{4})\s(.+)$");

		private readonly List<ListEntry> entries = new List<ListEntry>();
		private readonly string raw;

		internal Listing(IEnumerable<string> lines)
		{
			StringBuilder text = new StringBuilder();
			Format = ListingFormat.Unix;
			foreach (string line in lines)
			{
				text.AppendLine(line);
				if (line.Trim().Length == 0 || line.StartsWith("total "))
					continue;
				Match m = unixLine.Match(line);
				if (!m.Success)
				{
					Format = ListingFormat.Raw;
					continue;
				}
				ListEntry entry = new ListEntry();
				entry.Type = m.Groups[1].Value == "d" ? EntryType.Directory : m.Groups[1].Value == "l" ? EntryType.Link : EntryType.File;
				entry.Permissions = m.Groups[1].Value + m.Groups[2].Value;
				entry.Size = long.Parse(m.Groups[3].Value);
				entry.TimeStamp = string.Format("{0} {1,2} {2,5}", m.Groups[4].Value, int.Parse(m.Groups[5].Value), m.Groups[6].Value);
				string name = m.Groups[7].Value;
				int arrow = name.IndexOf(" -> ");
				entry.Name = entry.Type == EntryType.Link && arrow >= 0 ? name.Substring(0, arrow) : name;
				entries.Add(entry);
			}
			raw = text.ToString();
		}

		public ListingFormat Format { get; private set; }

		public IEnumerator<ListEntry> GetEnumerator()
		{
			return entries.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>The listing's text as the server sent it.</summary>
		public override string ToString()
		{
			return raw;
		}
	}

	public class Ftp : IDisposable
	{
		private AsyncFtpClient client;
		private CancellationTokenSource abort = new CancellationTokenSource();
		private volatile bool busy;

		public string Server { get; set; }
		public string Username { get; set; }
		public string Password { get; set; }
		public int ServerPort { get; set; } = 21;
		/// <summary>Milliseconds.</summary>
		public int Timeout { get; set; } = 30000;
		public bool Passive { get; set; } = true;
		public bool DoEvents { get; set; }
		public FileType FileType { get; set; }
		public StoreType StoreType { get; set; }
		public bool Restart { get; set; }
		public int MaxTransferRate { get; set; }

		public event SegmentEventHandler Trace;
		public event EventHandler ConnectedChanged;

		public bool Connected
		{
			get { return client != null && client.IsConnected; }
		}

		/// <summary>True while a file transfer runs.</summary>
		public bool Busy
		{
			get { return busy; }
		}

		public Invoke Invoke(FtpCommand command)
		{
			return Invoke(command, null);
		}

		public Invoke Invoke(FtpCommand command, string arguments)
		{
			string line = command.ToString().ToUpperInvariant() + (string.IsNullOrEmpty(arguments) ? string.Empty : " " + arguments);
			return Run(async token => new Invoke(Check(await client.Execute(line, token))), false);
		}

		public string GetDirectory()
		{
			string reply = Run(async token => Check(await client.Execute("PWD", token)), false);
			Match m = Regex.Match(reply, "\"((?:[^\"]|\"\")*)\"");
			return m.Success ? m.Groups[1].Value.Replace("\"\"", "\"") : reply;
		}

		public FtpFile[] Delete(string remotePath, bool recursive, bool wildcard)
		{
			return Run(async token =>
			{
				await client.DeleteFile(remotePath, token);
				return new[] { new FtpFile(remotePath, null, 0) };
			}, false);
		}

		public FtpFile Get(string remoteFile, string localFile)
		{
			return Run(async token =>
			{
				client.Config.DownloadDataType = DataType();
				if (await client.DownloadFile(localFile, remoteFile, FtpLocalExists.Overwrite, FtpVerify.None, null, token) != FtpStatus.Success)
					throw new ProtocolException("Download failed: " + remoteFile);
				return new FtpFile(remoteFile, localFile, new FileInfo(localFile).Length);
			}, true);
		}

		public FtpFile Put(string localFile, string remoteFile)
		{
			return Run(async token =>
			{
				client.Config.UploadDataType = DataType();
				if (await client.UploadFile(localFile, remoteFile, FtpRemoteExists.Overwrite, false, FtpVerify.None, null, token) != FtpStatus.Success)
					throw new ProtocolException("Upload failed: " + remoteFile);
				return new FtpFile(remoteFile, localFile, new FileInfo(localFile).Length);
			}, true);
		}

		/// <summary>Lists remotePath (the current folder when empty) with a LIST command.</summary>
		public Listing List(string remotePath, bool full)
		{
			string command = (full ? "LIST" : "NLST") + (string.IsNullOrEmpty(remotePath) ? string.Empty : " " + remotePath);
			return Run(async token =>
			{
				List<string> lines = await client.ExecuteDownloadText(command, token);
				// FluentFTP puts a header line of its own before the server's lines.
				if (lines.Count > 0 && lines[0] == "Lines captured:")
					lines.RemoveAt(0);
				return new Listing(lines);
			}, false);
		}

		/// <summary>Aborts the call that is running; later calls work again.</summary>
		public void AbortTransfer()
		{
			CancellationTokenSource old = abort;
			abort = new CancellationTokenSource();
			old.Cancel();
		}

		public void Close()
		{
			if (client == null)
				return;
			AsyncFtpClient closing = client;
			client = null;
			Wait(Task.Run(async () => await closing.Disconnect()));
			closing.Dispose();
			OnConnectedChanged();
		}

		public void Dispose()
		{
			if (client != null)
				client.Dispose();
			client = null;
		}

		private FtpDataType DataType()
		{
			return FileType == FileType.Binary ? FtpDataType.Binary : FtpDataType.ASCII;
		}

		private static string Check(FtpReply reply)
		{
			if (!reply.Success)
				throw new FtpCommandException(reply);
			return reply.Message;
		}

		/// <summary>Logs in on first use, then runs work on a worker thread and waits for it.</summary>
		private T Run<T>(Func<CancellationToken, Task<T>> work, bool transfer)
		{
			CancellationToken token = abort.Token;
			Task<T> task = Task.Run(async () =>
			{
				if (!Connected)
					await Connect(token);
				busy = transfer;
				try
				{
					return await work(token);
				}
				finally
				{
					busy = false;
				}
			});
			Wait(task);
			if (task.Status == TaskStatus.RanToCompletion)
				return task.Result;
			Exception error = task.Exception == null ? null : task.Exception.Flatten().InnerExceptions[0];
			if (error is FtpCommandException)
				throw new ProtocolException(error.Message, error);
			if (task.IsCanceled || error is OperationCanceledException)
				throw new ProtocolException("Aborted", error);
			throw error;
		}

		private void Wait(Task task)
		{
			while (!task.IsCompleted)
			{
				if (DoEvents)
					Application.DoEvents();
				((IAsyncResult)task).AsyncWaitHandle.WaitOne(10);
			}
		}

		private async Task Connect(CancellationToken token)
		{
			if (client != null)
				client.Dispose();
			FtpConfig config = new FtpConfig();
			config.ConnectTimeout = Timeout;
			config.ReadTimeout = Timeout;
			config.DataConnectionConnectTimeout = Timeout;
			config.DataConnectionReadTimeout = Timeout;
			config.DataConnectionType = Passive ? FtpDataConnectionType.AutoPassive : FtpDataConnectionType.AutoActive;
			config.ListingDataType = FtpDataType.ASCII;
			client = new AsyncFtpClient(Server, Username, Password, ServerPort, config, new TraceLogger(this));
			await client.Connect(token);
			OnConnectedChanged();
		}

		private void OnConnectedChanged()
		{
			EventHandler handler = ConnectedChanged;
			if (handler != null)
				handler(this, EventArgs.Empty);
		}

		/// <summary>Raises Trace for each line that FluentFTP sends or receives on the control connection.</summary>
		private class TraceLogger : IFtpLogger
		{
			private static readonly Regex controlLine = new Regex(@"^(Command|Response):\s+(.*)$", RegexOptions.Singleline);
			private readonly Ftp owner;

			public TraceLogger(Ftp owner)
			{
				this.owner = owner;
			}

			public void Log(FtpLogEntry entry)
			{
				Match m = controlLine.Match(entry.Message ?? string.Empty);
				SegmentEventHandler handler = owner.Trace;
				if (m.Success && handler != null)
					handler(owner, new SegmentEventArgs(m.Groups[2].Value.TrimEnd() + "\r\n"));
			}
		}
	}
}
