using System.IO;
using System.Text.RegularExpressions;
using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.SiteCreated
{
	/// <summary>The site data that this program makes.</summary>
	public class B0201
	{
		/// <summary>
		/// True when the site version in the given config_data.cgi equals the version of the site
		/// data this program makes: the same file in the new-site template, sys/setup.
		/// </summary>
		public static bool SiteVersionCheck(string path)
		{
			string own = Path.Combine(AdvanceProperties.AppPath, "setup", "server", "www", "cgi-bin", "config_data.cgi");
			string version = ReadVersion(path);
			return version != null && version == ReadVersion(own);
		}

		private static string ReadVersion(string path)
		{
			Match m = Regex.Match(File.ReadAllText(path), @"^\s*site_version\s*=\s*(\S+)\s*$", RegexOptions.Multiline);
			return m.Success ? m.Groups[1].Value : null;
		}
	}
}
