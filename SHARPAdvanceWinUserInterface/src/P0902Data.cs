using System;
using Dart.PowerTCP.SecureFtp;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// One file or folder of an FTP job: on the server, on this machine, or in the upload record.
	/// In a permission table ServerFullPath holds the path regex.
	/// </summary>
	public class P0902Data
	{
		public string Name { get; set; }
		public string ServerFullPath { get; set; }
		public string LocalFullPath { get; set; }
		public EntryType Type { get; set; }
		public long FileSize { get; set; }
		public string Permission { get; set; }
		public DateTime LastUpdate { get; set; }
		public P0902List.TRANSFER_MODE TransferMode { get; set; }

		/// <summary>False when the overwrite upload finds the file unchanged since the last upload.</summary>
		public bool ProcessFlg { get; set; } = true;
	}
}
