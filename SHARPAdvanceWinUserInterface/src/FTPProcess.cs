/*
 * Moves files between a local folder tree and an FTP server tree over one client connection. It
 * walks either tree into P0902List collections of folders and files, then uploads, downloads,
 * creates, deletes and changes permissions entry by entry. Per-instance allow and exclude lists
 * filter which server paths are listed or deleted, while the folder and file permission tables are
 * static and shared by every instance. The server walks change the working directory as they go,
 * so later relative commands run wherever the last walk stopped. Client events and results reach
 * subscribers as FtpEventArgs carrying the connection state, and DoAbortProcess sets a cancel flag
 * that halts walks until the next connect.
 */
namespace SHARP.Advance.Win.UserInterface
{
    using Dart.PowerTCP.SecureFtp;
    using SHARP.Advance.Win.Common;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Every operation goes through the single ftpTransfer client, so its settings carry over from
    /// one call to the next. DoRetr and DoStore set FileType on each call, but DoCwd, DoMkdir and
    /// the walks leave the working directory wherever they last moved it.
    /// </summary>
    public class FTPProcess
    {
        /// <summary>
        /// Counts extra attempts after a first failure in DoRetr, DoStore and the listing calls;
        /// with 3, an operation is tried at most four times.
        /// </summary>
        public const int DEFAULT_RETRY_COUNT = 3;
        private const int FTP_SERVER_PORT = 21;
        /// <summary>
        /// Only the credentials constructor sets this as the client's Timeout; the constructor that
        /// takes a client keeps whatever timeout that client already has.
        /// </summary>
        private const int FTP_TIMEOUT = 30000;
        /// <summary>
        /// Entries are lowercase with no leading dot, because GetTransferMode strips the dot and
        /// lowers the case before looking an extension up here; any extension not listed is sent as
        /// ASCII.
        /// </summary>
        private static readonly List<string> BINARY_EXTENSION = new List<string> { "jpg", "jpeg", "png", "gif", "bmp", "tiff", "psd", "doc", "xls", "ppt", "docx", "xlsx", "pptx", "pdf", "rdf", "mpg", "wmv", "avi", "mov", "amc", "mp3", "wav", "swf", "lzh", "zip", "rar" };
        private FtpEventHandler FtpTrace;
        private FtpEventHandler FtpConnected;
        private FtpProgressCountupEventHandler FtpCountup;
        private FtpEventHandler FtpMessage;
        /// <summary>
        /// DoAbortProcess sets this, and only a new connection clears it; while it is set, each
        /// server walk returns false at its first step.
        /// </summary>
        private bool cancelFlg = false;
        private Dart.PowerTCP.SecureFtp.Ftp ftpTransfer = null;
        private Logging _log;
        /// <summary>
        /// Holds regex patterns. When the list is empty, IsAllow treats every non-empty path as
        /// allowed.
        /// </summary>
        private List<string> allowPath = new List<string>();
        /// <summary>
        /// Filled from the server's answer after each successful DoCwd, so it holds the server's
        /// spelling of the directory rather than the argument that was passed.
        /// </summary>
        private string currentDirectory = string.Empty;
        private int retryCount = DEFAULT_RETRY_COUNT;
        /// <summary>
        /// Collects paths whose delete or rmdir the server refused with a protocol error. Those
        /// calls still return true, so this list is their only record.
        /// </summary>
        private List<string> error_delete = new List<string>();
        private List<string> error_files = new List<string>();
        /// <summary>
        /// Unlike allowPath, these are plain strings matched by equality, or by prefix when
        /// IsExclude is asked for that, not regexes.
        /// </summary>
        private List<string> excludePath = new List<string>();
        private string ftpPassword;
        private string ftpServer;
        private string ftpUserId;
        /// <summary>
        /// Static, so permissions added through AddDirPermission apply to every FTPProcess until
        /// ClearDirPermission runs. Each entry's ServerFullPath is used as a regex.
        /// </summary>
        private static P0902List dir_permission = new P0902List();
        private static P0902List file_permission = new P0902List();
        /// <summary>
        /// Running byte totals since construction. Each successful DoStore or DoRetr adds to them,
        /// and no method in this class resets them.
        /// </summary>
        private long uploadSize = 0L;
        private long downloadSize = 0L;

        /// <summary>
        /// The Synchronized accessors lock the instance while the delegate is combined or removed,
        /// so concurrent subscriptions do not lose each other. This event is raised on connect and
        /// disconnect, and by DoNoop when the check fails.
        /// </summary>
        public event FtpEventHandler FtpConnectChanged
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.FtpConnected = (FtpEventHandler) Delegate.Combine(this.FtpConnected, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.FtpConnected = (FtpEventHandler) Delegate.Remove(this.FtpConnected, value);
            }
        }

        /// <summary>
        /// Receives the client's progress arguments unchanged, through Ftp_Progress.
        /// </summary>
        public event FtpProgressCountupEventHandler FtpProgress
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.FtpCountup = (FtpProgressCountupEventHandler) Delegate.Combine(this.FtpCountup, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.FtpCountup = (FtpProgressCountupEventHandler) Delegate.Remove(this.FtpCountup, value);
            }
        }

        /// <summary>
        /// Raised once for each protocol segment the client traces, through Ftp_Trace.
        /// </summary>
        public event FtpEventHandler FtpTraceLog
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.FtpTrace = (FtpEventHandler) Delegate.Combine(this.FtpTrace, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.FtpTrace = (FtpEventHandler) Delegate.Remove(this.FtpTrace, value);
            }
        }

        /// <summary>
        /// Carries the readable messages built by AddLog, such as per-file results, skips and retry
        /// notices.
        /// </summary>
        public event FtpEventHandler FtpMessageLog
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.FtpMessage = (FtpEventHandler) Delegate.Combine(this.FtpMessage, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.FtpMessage = (FtpEventHandler) Delegate.Remove(this.FtpMessage, value);
            }
        }

        /// <summary>
        /// Zero makes the first failure final, because the retry loops run only while the attempt
        /// number is at most this value.
        /// </summary>
        public int RetryCount
        {
            get
            {
                return this.retryCount;
            }
            set
            {
                this.retryCount = value;
            }
        }

        public long UploadSize
        {
            get
            {
                return this.uploadSize;
            }
        }

        public long DownloadSize
        {
            get
            {
                return this.downloadSize;
            }
        }

        /// <summary>
        /// Adopts a client configured elsewhere. Server, user and password are read back from it,
        /// and only the transfer-rate setting and the two event hooks are changed. The logger is
        /// created for the declaring type, FTPProcess, instead of being passed in.
        /// </summary>
        public FTPProcess(Dart.PowerTCP.SecureFtp.Ftp ftp)
        {
            this.ftpTransfer = ftp;
            this.ftpServer = this.ftpTransfer.Server;
            this.ftpUserId = this.ftpTransfer.Username;
            this.ftpPassword = this.ftpTransfer.Password;
            this.ftpTransfer.MaxTransferRate = 0;
            this.ftpTransfer.Trace += new Dart.PowerTCP.SecureFtp.SegmentEventHandler(this.Ftp_Trace);
            this.ftpTransfer.ConnectedChanged += new EventHandler(this.Ftp_ConnectedChanged);
            this._log = new Logging(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);
        }

        /// <summary>
        /// Builds a new client with port 21, passive data connections, ASCII as the default file
        /// type, StoreType Replace and Restart off. No connection is opened here; the credentials
        /// are only stored on the client.
        /// </summary>
        public FTPProcess(string server, string username, string password, Logging logging)
        {
            this.ftpServer = server;
            this.ftpUserId = username;
            this.ftpPassword = password;
            this.ftpTransfer = new Dart.PowerTCP.SecureFtp.Ftp();
            this.ftpTransfer.ServerPort = FTP_SERVER_PORT;
            this.ftpTransfer.Timeout = FTP_TIMEOUT;
            this.ftpTransfer.Passive = true;
            this.ftpTransfer.DoEvents = true;
            this.ftpTransfer.FileType = Dart.PowerTCP.SecureFtp.FileType.Ascii;
            this.ftpTransfer.StoreType = Dart.PowerTCP.SecureFtp.StoreType.Replace;
            this.ftpTransfer.Restart = false;
            this.ftpTransfer.MaxTransferRate = 0;
            this.ftpTransfer.Trace += new Dart.PowerTCP.SecureFtp.SegmentEventHandler(this.Ftp_Trace);
            this.ftpTransfer.ConnectedChanged += new EventHandler(this.Ftp_ConnectedChanged);
            // Must not be null, since the Debug call at the end of this constructor uses it
            // straight away.
            this._log = logging;
            this.ftpTransfer.Server = this.ftpServer;
            this.ftpTransfer.Username = this.ftpUserId;
            this.ftpTransfer.Password = this.ftpPassword;
            this._log.Debug("FTP Process Start");
        }

        public void Release()
        {
            try
            {
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
            }
        }

        /// <summary>
        /// Patterns are regexes. Adding the first one switches IsAllow from allowing every path to
        /// allowing only paths that match a pattern.
        /// </summary>
        public void AddAllowPath(string path)
        {
            this.allowPath.Add(path);
        }

        /// <summary>
        /// The path is stored as a regex. GetDirectoryPermission checks entries in insertion order,
        /// and the first match wins.
        /// </summary>
        public static void AddDirPermission(string path, string permission)
        {
            dir_permission.Add(path, permission);
        }

        public void AddExcludePath(string path)
        {
            this.excludePath.Add(path);
        }

        public static void AddFilePermission(string path, string permission)
        {
            file_permission.Add(path, permission);
        }

        /// <summary>
        /// Reads the connection state at the moment the message is sent, so subscribers see whether
        /// the session was still up.
        /// </summary>
        private void AddLog(string entryLog)
        {
            this.FtpMessage(this, new FtpEventArgs(entryLog, this.ftpTransfer.Connected));
        }

        public void ClearAllowPath()
        {
            this.allowPath.Clear();
        }

        public static void ClearDirPermission()
        {
            dir_permission.Clear();
        }

        public void ClearExcludePath()
        {
            this.excludePath.Clear();
        }

        public static void ClearFilePermission()
        {
            file_permission.Clear();
        }

        /// <summary>
        /// Turns a Unix listing mode string into three octal digits. It drops the type character
        /// and scores each r, w, x triple as 4, 2 and 1: drwxr-xr-x becomes rwxr-xr-x, then 4+2+1,
        /// 4+0+1 and 4+0+1, giving "755". Letters other than r, w and x, such as s or t, add
        /// nothing. Input must have at least ten characters; null or empty input gives an empty
        /// string.
        /// </summary>
        public static string ConvertPermissionsString(string entry)
        {
            if (string.IsNullOrEmpty(entry))
            {
                return string.Empty;
            }
            string octal = string.Empty;
            // Drops the leading entry-type character, such as d, - or l.
            entry = entry.Substring(1, entry.Length - 1);
            for (int i = 0; i < 3; i++)
            {
                int digit = 0;
                if (entry.Substring(i * 3, 1) == "r")
                {
                    digit += 4;
                }
                if (entry.Substring((i * 3) + 1, 1) == "w")
                {
                    digit += 2;
                }
                if (entry.Substring((i * 3) + 2, 1) == "x")
                {
                    digit++;
                }
                // Appending an int to a string adds its decimal text, which for the values 0 to 7
                // is the same as the octal digit.
                octal = octal + digit;
            }
            return octal;
        }

        /// <summary>
        /// Parses the date columns of a Unix-style listing: month, then day, then either a time or
        /// a year. Recent entries show hh:mm with no year, so the current year is assumed; if that
        /// lands in the future, the value is moved back 365 days into the previous year. Older
        /// entries show a year and are given noon as their time. Empty input, or any parse or index
        /// failure, yields DateTime.Now.
        /// </summary>
        public static DateTime ConvertDateString(string RawData)
        {
            DateTime time;
            if (string.IsNullOrEmpty(RawData))
            {
                return DateTime.Now;
            }
            try
            {
                // Collapses doubled spaces before splitting, so the padding before a one-digit day
                // does not leave an empty field between month and day.
                string[] fields = RawData.Replace("  ", " ").Split(new char[] { ' ' });
                // A colon in the third field marks the hh:mm form; otherwise that field is taken
                // as a year.
                if (fields[2].IndexOf(":") != -1)
                {
                    string currentYear = DateTime.Now.Year.ToString();
                    time = Convert.ToDateTime(fields[0] + " " + fields[1] + " " + currentYear + " " + fields[2]);
                    if (time > DateTime.Now)
                    {
                        time = time.Subtract(new TimeSpan(365, 0, 0, 0));
                    }
                    return time;
                }
                string year = fields[2];
                fields[2] = "12:00";
                time = Convert.ToDateTime(fields[0] + " " + fields[1] + " " + year + " " + fields[2]);
            }
            catch
            {
                time = DateTime.Now;
            }
            return time;
        }

        /// <summary>
        /// Returns the permission of the first dir_permission entry whose ServerFullPath regex
        /// matches anywhere in path, so a broad pattern added early hides narrower ones added
        /// later. No match gives an empty string, which DoChmod treats as nothing to change.
        /// </summary>
        public static string GetDirectoryPermission(string path)
        {
            foreach (P0902Data data in dir_permission)
            {
                if (Regex.IsMatch(path, data.ServerFullPath, RegexOptions.Compiled))
                {
                    return data.Permission;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Sends SITE CHMOD with the permission before the path: permission 755 and path
        /// /www/a.html become the SITE argument "CHMOD 755 /www/a.html". An empty permission
        /// returns true without sending anything, so an unmatched lookup from GetFilePermission or
        /// GetDirectoryPermission passes straight through.
        /// </summary>
        public bool DoChmod(string path, string permission)
        {
            try
            {
                if (string.IsNullOrEmpty(permission))
                {
                    return true;
                }
                // FTP commands end with CR LF on the control connection, so a line break inside
                // either value would let the server read the rest as a separate command; such
                // input is refused with false. A null path passes this check.
                if ((permission.IndexOfAny(new char[] { '\r', '\n' }) >= 0) || ((path != null) && (path.IndexOfAny(new char[] { '\r', '\n' }) >= 0)))
                {
                    return false;
                }
                this.ftpTransfer.Invoke(FtpCommand.Site, string.Format("CHMOD {0} {1}", permission, path));
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                return false;
            }
            return true;
        }

        public bool DoUmask(string mask)
        {
            try
            {
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Stops an in-progress transfer before closing, so Close is not issued while the client is
        /// busy. If aborting or closing throws, the client is disposed, and this instance no longer
        /// has a usable client.
        /// </summary>
        public void DoClose()
        {
            try
            {
                if (this.ftpTransfer.Connected)
                {
                    if (this.ftpTransfer.Busy)
                    {
                        this.ftpTransfer.AbortTransfer();
                    }
                    this.ftpTransfer.Close();
                }
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                this.ftpTransfer.Dispose();
            }
        }

        /// <summary>
        /// Any failure, including a folder that does not exist, comes back only as false. DoMkdir
        /// uses that result to test whether a folder exists, and the walks use it to treat a
        /// missing folder as empty.
        /// </summary>
        public bool DoCwd(string dir)
        {
            // An empty folder names no folder; a bare CWD would take many servers to the
            // account's root.
            if (dir == string.Empty)
            {
                return false;
            }
            try
            {
                this.ftpTransfer.Invoke(FtpCommand.Cwd, dir);
                // Reads the current directory back from the server after the change succeeds.
                this.currentDirectory = this.ftpTransfer.GetDirectory();
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Paths outside the allow patterns or on the exclude list are skipped but still count as
        /// success, so DoDeleteAll keeps going. A server refusal (ProtocolException) is logged,
        /// recorded in error_delete and also returns true; only other exceptions return false and
        /// stop a batch.
        /// </summary>
        public bool DoDelete(string path)
        {
            try
            {
                if (!this.IsAllow(path))
                {
                    this.AddLog("file is not deleted : " + path);
                    return true;
                }
                if (this.IsExclude(path, false))
                {
                    this.AddLog("file is not deleted : " + path);
                    return true;
                }
                // Delete can report several files, and each one returned is logged by its remote
                // name.
                foreach (FtpFile file in this.ftpTransfer.Delete(path, false, false))
                {
                    this.AddLog("delete file : " + file.RemoteFileName);
                }
            }
            catch (ProtocolException exception)
            {
                this._log.Error(exception.Message);
                this.AddLog("ファイルの削除に失敗しました。:" + path);
                this.error_delete.Add(path);
            }
            catch (Exception exception2)
            {
                this._log.Error(exception2.Message);
                this.AddLog("ファイルの削除に失敗しました。:" + path);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Deletes in list order and stops at the first false. Files already removed stay removed,
        /// and the rest of the list is left untouched.
        /// </summary>
        public bool DoDeleteAll(P0902List list)
        {
            foreach (P0902Data data in list)
            {
                if (!this.DoDelete(data.ServerFullPath))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Tests whether the folder exists by trying to change into it. If that works, nothing is
        /// created; if it fails, MKD is sent. So the working directory after this call depends on
        /// whether the folder already existed.
        /// </summary>
        public bool DoMkdir(string dir)
        {
            try
            {
                if (!this.DoCwd(dir))
                {
                    this.ftpTransfer.Invoke(FtpCommand.Mkd, dir);
                }
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Creates folders in list order, reading only each entry's ServerFullPath, and stops at
        /// the first failure. MKD of a nested path needs its parent to exist, so the list must put
        /// every parent before its children, as a pre-order list does.
        /// </summary>
        public bool DoMkdirAll(P0902List list)
        {
            foreach (P0902Data data in list)
            {
                if (!this.DoMkdir(data.ServerFullPath))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Sends NOOP as a cheap check that the session still answers. On failure,
        /// FtpConnectChanged subscribers receive a connection-failure message along with the
        /// current connection state.
        /// </summary>
        public bool DoNoop()
        {
            try
            {
                this.ftpTransfer.Invoke(FtpCommand.Noop);
            }
            catch (Exception exception)
            {
                this.FtpConnected(this, new FtpEventArgs("接続に失敗しました。" + Environment.NewLine + "接続先、ユーザーID、パスワードを確認してください。", this.ftpTransfer.Connected));
                this._log.Error(exception.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Chooses binary or ASCII before the first attempt, and the retries reuse that setting.
        /// After a first failure it tries again up to retryCount more times, so with the default of
        /// 3 there are at most four Get calls. On success, downloadSize grows by the returned
        /// file's Count and the file is logged; if every attempt fails, it returns false and
        /// nothing is added.
        /// </summary>
        public bool DoRetr(string serverFilePath, string localFilePath, P0902List.TRANSFER_MODE transfer_mode)
        {
            FtpFile file = null;
            int retry = 1;
            bool failed = true;
            try
            {
                if (transfer_mode == P0902List.TRANSFER_MODE.BINARY)
                {
                    this.ftpTransfer.FileType = Dart.PowerTCP.SecureFtp.FileType.Binary;
                }
                else
                {
                    this.ftpTransfer.FileType = Dart.PowerTCP.SecureFtp.FileType.Ascii;
                }
                file = this.ftpTransfer.Get(serverFilePath, localFilePath);
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                this.AddLog("download error! retry start : " + serverFilePath);
                // The attempt counter starts at 1, so this loop makes exactly retryCount attempts
                // after the first failure unless one succeeds.
                while (retry <= this.retryCount)
                {
                    try
                    {
                        file = this.ftpTransfer.Get(serverFilePath, localFilePath);
                        failed = false;
                        break;
                    }
                    catch (Exception exception2)
                    {
                        this._log.Error(exception2.Message);
                        if (retry <= this.retryCount)
                        {
                            this.AddLog("retry (" + retry.ToString() + ") error. continue ");
                        }
                    }
                    retry++;
                }
                if (failed)
                {
                    this.AddLog("download retry error. " + serverFilePath);
                    return false;
                }
            }
            this.downloadSize += file.Count;
            this.AddLog("douwnload file : " + file.RemoteFileName + "(" + file.Length.ToString() + " byte)");
            return true;
        }

        /// <summary>
        /// Sets cancelFlg first, so walks stop even when no transfer is running, then aborts the
        /// current transfer if the client is busy. The connection stays open, and the flag stays
        /// set until a new connect event clears it.
        /// </summary>
        public void DoAbortProcess()
        {
            try
            {
                this.cancelFlg = true;
                if (this.ftpTransfer.Busy)
                {
                    this.ftpTransfer.AbortTransfer();
                }
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
            }
        }

        /// <summary>
        /// Follows the same skip and error rules as DoDelete. RMD is sent for one folder only, so
        /// its files and subfolders must already be gone; the post-order dir list from
        /// GetServerDirectoryFileDesc gives that order.
        /// </summary>
        public bool DoRmdir(string path)
        {
            try
            {
                if (!this.IsAllow(path))
                {
                    this.AddLog("directory is not deleted : " + path);
                    return true;
                }
                if (this.IsExclude(path, false))
                {
                    this.AddLog("directory is not deleted : " + path);
                    return true;
                }
                this.ftpTransfer.Invoke(FtpCommand.Rmd, path);
                this.AddLog("delete directory : " + path);
            }
            catch (ProtocolException exception)
            {
                this._log.Error(exception.Message);
                this.AddLog("ディレクトリの削除に失敗しました。:" + path);
                this.error_delete.Add(path);
            }
            catch (Exception exception2)
            {
                this.AddLog("ディレクトリの削除に失敗しました。:" + path);
                this._log.Error(exception2.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Mirrors DoRetr, using Put instead of Get. The chosen file type applies to the first
        /// attempt and to every retry, and on success uploadSize grows by the returned Count and
        /// the local file name is logged.
        /// </summary>
        public bool DoStore(string localFilePath, string serverFilePath, P0902List.TRANSFER_MODE transfer_mode)
        {
            FtpFile file = null;
            int retry = 1;
            bool failed = true;
            try
            {
                if (transfer_mode == P0902List.TRANSFER_MODE.BINARY)
                {
                    this.ftpTransfer.FileType = Dart.PowerTCP.SecureFtp.FileType.Binary;
                }
                else
                {
                    this.ftpTransfer.FileType = Dart.PowerTCP.SecureFtp.FileType.Ascii;
                }
                file = this.ftpTransfer.Put(localFilePath, serverFilePath);
            }
            catch (Exception exception)
            {
                this._log.Error(exception.Message);
                this.AddLog("upload error! retry start : " + localFilePath);
                while (retry <= this.retryCount)
                {
                    try
                    {
                        file = this.ftpTransfer.Put(localFilePath, serverFilePath);
                        failed = false;
                        break;
                    }
                    catch (Exception exception2)
                    {
                        this._log.Error(exception2.Message);
                        if (retry <= this.retryCount)
                        {
                            this.AddLog("retry (" + retry.ToString() + ") error. continue ");
                        }
                    }
                    // Advances the attempt number after a failed retry; a success leaves the loop
                    // through the break above instead.
                    retry++;
                }
                if (failed)
                {
                    this.AddLog("upload retry error. " + localFilePath);
                    return false;
                }
            }
            this.uploadSize += file.Count;
            this.AddLog("upload file : " + file.LocalFileName + "(" + file.Length.ToString() + " byte)");
            return true;
        }

        /// <summary>
        /// A fresh connection clears cancelFlg, so an abort in one session does not block walks in
        /// the next. Both connecting and closing notify FtpConnectChanged subscribers with a status
        /// message.
        /// </summary>
        private void Ftp_ConnectedChanged(object sender, EventArgs e)
        {
            if (this.ftpTransfer.Connected)
            {
                this.cancelFlg = false;
                this.FtpConnected(this, new FtpEventArgs("接続しました。", this.ftpTransfer.Connected));
            }
            else
            {
                this.FtpConnected(this, new FtpEventArgs("接続を閉じました。", this.ftpTransfer.Connected));
            }
        }

        /// <summary>
        /// Passes the progress arguments through unchanged, with this instance as the sender
        /// instead of the client.
        /// </summary>
        private void Ftp_Progress(object sender, FtpProgressEventArgs e)
        {
            this.FtpCountup(this, e);
        }

        /// <summary>
        /// Turns each traced protocol segment into text for FtpTraceLog subscribers.
        /// </summary>
        private void Ftp_Trace(object sender, SegmentEventArgs e)
        {
            this.FtpTrace(this, new FtpEventArgs(e.Segment.ToString(), this.ftpTransfer.Connected));
        }

        /// <summary>
        /// Lists a server tree with each folder's files added before its subfolders and each
        /// directory added before its contents, at every level, which suits creating folders in
        /// order.
        /// </summary>
        public bool GetServerDirectoryFileAsc(string path, P0902List dir, P0902List file)
        {
            Listing listing = null;
            int retry = 1;
            bool failed = true;
            // Checked when each recursive call starts, so after DoAbortProcess the walk ends at
            // the next folder. The parent loops ignore the false and keep iterating, but each
            // child returns at once.
            if (this.cancelFlg)
            {
                return false;
            }
            try
            {
                // A folder that cannot be entered counts as empty and as success, so one
                // unreadable folder does not fail the whole walk.
                if (!this.DoCwd(path))
                {
                    return true;
                }
                try
                {
                    // Passes an empty path to list the directory that DoCwd just entered.
                    listing = this.ftpTransfer.List("", true);
                }
                catch (Exception exception)
                {
                    this._log.Error(exception.Message);
                    while (retry <= this.retryCount)
                    {
                        try
                        {
                            listing = this.ftpTransfer.List("", true);
                            failed = false;
                            break;
                        }
                        catch (Exception exception2)
                        {
                            this._log.Error(exception2.Message);
                        }
                        retry++;
                    }
                    if (failed)
                    {
                        // Thrown only to reach the outer catch, which sends the message to
                        // subscribers and the log and returns false.
                        throw new AdvanceException("サイトのファイル一覧取得に失敗しました。");
                    }
                }
            }
            catch (Exception exception3)
            {
                this.AddLog(exception3.Message);
                this._log.Error(exception3.Message);
                return false;
            }
            // A Raw listing means the client did not break the reply into parsed entries. The raw
            // text is logged, and the walk reports failure.
            if (listing.Format != ListingFormat.Raw)
            {
                foreach (ListEntry entry in listing)
                {
                    // Links are collected with the files, so later steps transfer or delete them
                    // as files.
                    if ((entry.Type == EntryType.File) || (entry.Type == EntryType.Link))
                    {
                        // Joins with "/", so "/www" and index.html give "/www/index.html"; a path
                        // that already ends in a slash would produce a double slash.
                        string fullPath = path + "/" + entry.Name;
                        // The allow regexes and the exclude list are checked against the full
                        // path. A skipped folder here is never entered, so its whole subtree is
                        // left out.
                        if (this.IsAllow(fullPath) && !this.IsExclude(fullPath, false))
                        {
                            P0902Data data = new P0902Data();
                            data.Name = entry.Name;
                            data.ServerFullPath = fullPath;
                            data.Type = entry.Type;
                            data.FileSize = entry.Size;
                            data.Permission = ConvertPermissionsString(entry.Permissions);
                            data.LastUpdate = ConvertDateString(entry.TimeStamp);
                            data.TransferMode = GetTransferMode(System.IO.Path.GetExtension(entry.Name));
                            file.Add(data);
                        }
                    }
                }
                foreach (ListEntry entry in listing)
                {
                    // The . and .. entries are skipped because following them would revisit the
                    // current folder or its parent without end.
                    if (((entry.Type == EntryType.Directory) && (entry.Name != ".")) && (entry.Name != ".."))
                    {
                        string fullPath = path + "/" + entry.Name;
                        if (this.IsAllow(fullPath) && !this.IsExclude(fullPath, false))
                        {
                            P0902Data data = new P0902Data();
                            data.Name = entry.Name;
                            data.ServerFullPath = fullPath;
                            data.Type = entry.Type;
                            data.FileSize = entry.Size;
                            data.Permission = ConvertPermissionsString(entry.Permissions);
                            data.LastUpdate = ConvertDateString(entry.TimeStamp);
                            dir.Add(data);
                            // The walk changes the working directory and it is not changed
                            // back, so this loop relies on having read the whole listing before
                            // recursing.
                            this.GetServerDirectoryFileAsc(fullPath, dir, file);
                        }
                    }
                }
            }
            else
            {
                if (listing.ToString() != string.Empty)
                {
                    this._log.Error(listing.ToString());
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Walks the same way as GetServerDirectoryFileAsc but in post-order. Each subfolder's
        /// contents are added before the subfolder itself, and a folder's own files come after all
        /// its subfolders. For /a holding file f and folder b, which holds g, dir gets /a/b, and
        /// file gets /a/b/g and then /a/f. Deleting the files and then removing the folders in list
        /// order therefore clears children before their parents.
        /// </summary>
        public bool GetServerDirectoryFileDesc(string path, P0902List dir, P0902List file)
        {
            Listing listing = null;
            int retry = 1;
            bool failed = true;
            if (this.cancelFlg)
            {
                return false;
            }
            try
            {
                // Failure handling matches the ascending walk: a missing folder counts as success,
                // and a listing that still fails after the retries returns false.
                if (!this.DoCwd(path))
                {
                    return true;
                }
                try
                {
                    listing = this.ftpTransfer.List("", true);
                }
                catch (Exception exception)
                {
                    this._log.Error(exception.Message);
                    while (retry <= this.retryCount)
                    {
                        try
                        {
                            listing = this.ftpTransfer.List("", true);
                            failed = false;
                            break;
                        }
                        catch (Exception exception2)
                        {
                            this._log.Error(exception2.Message);
                        }
                        retry++;
                    }
                    if (failed)
                    {
                        throw new AdvanceException("サイトのファイル一覧取得に失敗しました。");
                    }
                }
            }
            catch (Exception exception3)
            {
                this.AddLog(exception3.Message);
                this._log.Error(exception3.Message);
                return false;
            }
            if (listing.Format != ListingFormat.Raw)
            {
                foreach (ListEntry entry in listing)
                {
                    if (((entry.Type == EntryType.Directory) && (entry.Name != ".")) && (entry.Name != ".."))
                    {
                        string fullPath = path + "/" + entry.Name;
                        if (this.IsAllow(fullPath) && !this.IsExclude(fullPath, false))
                        {
                            // Recursing before adding puts children ahead of their parent in dir.
                            // The listing was already read, so the working-directory changes made
                            // by the recursion do not disturb this loop.
                            this.GetServerDirectoryFileDesc(fullPath, dir, file);
                            P0902Data data = new P0902Data();
                            data.Name = entry.Name;
                            data.ServerFullPath = fullPath;
                            data.Type = entry.Type;
                            data.FileSize = entry.Size;
                            data.Permission = ConvertPermissionsString(entry.Permissions);
                            data.LastUpdate = ConvertDateString(entry.TimeStamp);
                            dir.Add(data);
                        }
                    }
                }
                foreach (ListEntry entry in listing)
                {
                    if ((entry.Type == EntryType.File) || (entry.Type == EntryType.Link))
                    {
                        string fullPath = path + "/" + entry.Name;
                        if (this.IsAllow(fullPath) && !this.IsExclude(fullPath, false))
                        {
                            P0902Data data = new P0902Data();
                            data.Name = entry.Name;
                            data.ServerFullPath = fullPath;
                            data.Type = entry.Type;
                            data.FileSize = entry.Size;
                            data.Permission = ConvertPermissionsString(entry.Permissions);
                            data.LastUpdate = ConvertDateString(entry.TimeStamp);
                            data.TransferMode = GetTransferMode(System.IO.Path.GetExtension(entry.Name));
                            file.Add(data);
                        }
                    }
                }
            }
            else
            {
                if (listing.ToString() != string.Empty)
                {
                    this._log.Error(listing.ToString());
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Works like GetDirectoryPermission but over file_permission: the first regex that matches
        /// wins, and no match gives an empty string.
        /// </summary>
        public static string GetFilePermission(string path)
        {
            foreach (P0902Data data in file_permission)
            {
                if (Regex.IsMatch(path, data.ServerFullPath, RegexOptions.Compiled))
                {
                    return data.Permission;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Walks a local folder in pre-order: a folder's files first, then each subfolder, added
        /// before its contents. localFileSize is passed by ref and keeps a running sum of file
        /// sizes across the whole recursion. Only LocalFullPath is filled, not ServerFullPath, and
        /// no allow or exclude filtering applies. A path that does not exist adds nothing.
        /// </summary>
        public static void GetLocalDirectoryFile(string path, ref long localFileSize, P0902List dir, P0902List file)
        {
            if (Directory.Exists(path))
            {
                foreach (string filePath in Directory.GetFiles(path))
                {
                    P0902Data data = new P0902Data();
                    FileInfo info = new FileInfo(filePath);
                    data.LocalFullPath = info.FullName;
                    data.Name = info.Name;
                    data.Type = EntryType.File;
                    data.LastUpdate = info.LastWriteTime;
                    data.FileSize = info.Length;
                    data.TransferMode = GetTransferMode(info.Extension);
                    localFileSize += data.FileSize;
                    file.Add(data);
                }
                foreach (string dirPath in Directory.GetDirectories(path))
                {
                    P0902Data data = new P0902Data();
                    DirectoryInfo info = new DirectoryInfo(dirPath);
                    data.LocalFullPath = info.FullName;
                    data.Name = info.Name;
                    data.Type = EntryType.Directory;
                    data.LastUpdate = info.LastWriteTime;
                    data.FileSize = 0L;
                    dir.Add(data);
                    GetLocalDirectoryFile(dirPath, ref localFileSize, dir, file);
                }
            }
        }

        /// <summary>
        /// Walks a local folder in post-order: subfolders are added after their contents, and a
        /// folder's own files come last. Folders whose full path matches any excludeDir regex are
        /// skipped along with their whole subtree, and their file sizes are not counted. A null
        /// excludeDir excludes nothing.
        /// </summary>
        public static void GetLocalDirectoryFileDesc(string path, ref long localFileSize, P0902List dir, P0902List file, List<string> excludeDir)
        {
            if (Directory.Exists(path))
            {
                foreach (string dirPath in Directory.GetDirectories(path))
                {
                    bool excluded = false;
                    if (excludeDir != null)
                    {
                        foreach (string pattern in excludeDir)
                        {
                            // Each pattern is matched anywhere in the full local path, so a
                            // pattern such as tmp$ excludes every folder whose path ends in tmp,
                            // at any depth.
                            if (Regex.IsMatch(dirPath, pattern))
                            {
                                excluded = true;
                                break;
                            }
                        }
                    }
                    if (!excluded)
                    {
                        GetLocalDirectoryFileDesc(dirPath, ref localFileSize, dir, file, excludeDir);
                        P0902Data data = new P0902Data();
                        DirectoryInfo info = new DirectoryInfo(dirPath);
                        data.LocalFullPath = info.FullName;
                        data.Name = info.Name;
                        data.Type = EntryType.Directory;
                        data.LastUpdate = info.LastWriteTime;
                        data.FileSize = 0L;
                        dir.Add(data);
                    }
                }
                // Files directly in this folder are never filtered; only folders are checked
                // against excludeDir.
                foreach (string filePath in Directory.GetFiles(path))
                {
                    P0902Data data = new P0902Data();
                    FileInfo info = new FileInfo(filePath);
                    data.LocalFullPath = info.FullName;
                    data.Name = info.Name;
                    data.Type = EntryType.File;
                    data.LastUpdate = info.LastWriteTime;
                    data.FileSize = info.Length;
                    data.TransferMode = GetTransferMode(info.Extension);
                    localFileSize += data.FileSize;
                    file.Add(data);
                }
            }
        }

        /// <summary>
        /// Strips one leading dot and lowers the case before the lookup. So ".JPG" becomes "jpg"
        /// and gives BINARY, ".txt" gives ASCII, and an empty or null extension gives ASCII.
        /// </summary>
        public static P0902List.TRANSFER_MODE GetTransferMode(string extension)
        {
            if (string.IsNullOrEmpty(extension))
            {
                return P0902List.TRANSFER_MODE.ASCII;
            }
            string item = extension;
            if (extension.StartsWith("."))
            {
                item = extension.Substring(1);
            }
            if (BINARY_EXTENSION.IndexOf(item.ToLower()) < 0)
            {
                return P0902List.TRANSFER_MODE.ASCII;
            }
            return P0902List.TRANSFER_MODE.BINARY;
        }

        /// <summary>
        /// Null or empty paths are never allowed. With no patterns, every other path is allowed;
        /// otherwise a regex match anywhere in the value is enough. An unanchored pattern like /www
        /// therefore also allows /backup/www/x.
        /// </summary>
        private bool IsAllow(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return false;
            }
            if (this.allowPath.Count == 0)
            {
                return true;
            }
            foreach (string pattern in this.allowPath)
            {
                if (Regex.IsMatch(value, pattern))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Without prefixMatch, the value must equal an entry exactly, so excluding "/www/tmp" does
        /// not match "/www/tmp/a.txt"; the walks still leave that file out because they never enter
        /// the excluded folder. With prefixMatch, each entry is compared with the value's leading
        /// characters, so the same pair matches. Every call in this class passes false.
        /// </summary>
        private bool IsExclude(string value, bool prefixMatch)
        {
            if (string.IsNullOrEmpty(value))
            {
                return false;
            }
            if (this.excludePath.Count == 0)
            {
                return false;
            }
            if (prefixMatch)
            {
                foreach (string entry in this.excludePath)
                {
                    if (entry == value.Substring(0, entry.Length))
                    {
                        return true;
                    }
                }
            }
            else if (this.excludePath.IndexOf(value) >= 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Logs the exception message when one is given, then shows the generic unknown-error box
        /// with this instance as its argument.
        /// </summary>
        private void ShowErrorMsg(Exception ex)
        {
            if (ex != null)
            {
                this._log.Error(ex.Message);
            }
            new AdvanceMessageBox().ShowUnKnownError(this);
        }
    }
}
