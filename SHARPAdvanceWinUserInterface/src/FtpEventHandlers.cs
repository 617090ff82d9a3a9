using Dart.PowerTCP.SecureFtp;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>A connection change, a control-connection line or a message of an FTP job.</summary>
	public delegate void FtpEventHandler(object sender, FtpEventArgs e);

	/// <summary>Progress of a transfer.</summary>
	public delegate void FtpProgressCountupEventHandler(object sender, FtpProgressEventArgs e);
}
