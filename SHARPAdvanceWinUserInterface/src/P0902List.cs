using System.Collections.Generic;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>An ordered list of files and folders of an FTP job, or of (path regex, permission) pairs.</summary>
	public class P0902List : List<P0902Data>
	{
		public enum TRANSFER_MODE
		{
			ASCII,
			BINARY
		}

		/// <summary>Appends a permission for the paths that the regex path matches.</summary>
		public void Add(string path, string permission)
		{
			Add(new P0902Data { ServerFullPath = path, Permission = permission });
		}
	}
}
