/*
 * Carries an FTP connection event's log text and connected flag; both are set once in the
 * constructor and can then only be read through Log and Connected.
 */
using System;

namespace SHARP.Advance.Win.UserInterface
{
    /// <summary>
    /// FTP鯖へのconnection EventArgs
    /// </summary>
    public class FtpEventArgs : EventArgs
    {
        #region Private Memebers
        /// <summary>
        /// The constructor always assigns both fields, so Log returns exactly the eventLog passed
        /// in, null included.
        /// </summary>
        private string log = string.Empty;
        private bool connected = false;
        #endregion
        #region Constructors
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="eventLog"></param>
        /// <param name="connect_stat"></param>
        public FtpEventArgs(string eventLog, bool connect_stat)
        {
            this.log = eventLog;
            this.connected = connect_stat;
        }
        #endregion
        #region Public Members.
        /// <summary>
        /// ログ
        /// </summary>
        public string Log
        {
            get { return log; }
        }
        /// <summary>
        /// 接続済み
        /// </summary>
        public bool Connected
        {
            get { return connected; }
        }
        #endregion
    }
}
