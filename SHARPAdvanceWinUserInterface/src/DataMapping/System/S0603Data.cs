/*
 * Holds one site's server settings. Every string starts empty, not null; SSLUse starts false and
 * MaxCapaSite 0.
 */
namespace SHARP.Advance.Win.DataMapping.System
{
	/// <summary>A site's DT_SERVER row, as the site server settings screen reads and writes it.</summary>
	public class S0603Data
	{
		public string SiteName { get; set; } = string.Empty;
		public string FolderName { get; set; } = string.Empty;
		public string FTPAddr { get; set; } = string.Empty;
		public string HTMLInitFolder { get; set; } = string.Empty;
		public string URL { get; set; } = string.Empty;
		public string PerlPath { get; set; } = string.Empty;
		public string SendmailPath { get; set; } = string.Empty;
		public string FTPID { get; set; } = string.Empty;
		public string PASSWD { get; set; } = string.Empty;
		public bool SSLUse { get; set; }
		/// <summary>
		/// RunTransfer uses this folder only when SSLUse is true.
		/// </summary>
		public string SSLInitFolder { get; set; } = string.Empty;
		public string SSLSiteAddr { get; set; } = string.Empty;
		/// <summary>
		/// RunTransfer hands this to the transfer dialog as the site's maximum capacity.
		/// </summary>
		public int MaxCapaSite { get; set; }
		public string MailAddress { get; set; } = string.Empty;
	}
}
