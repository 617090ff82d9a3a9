using System;
using System.IO;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Writes Debug, Info and Error lines to the program's log file, ais1.log beside it.</summary>
	public class Logging
	{
		private static readonly object fileLock = new object();
		private readonly string _source;

		public Logging(Type type)
		{
			_source = type == null ? string.Empty : type.FullName;
		}

		/// <summary>The log file: ais1.log in the program folder.</summary>
		public static string LogFile
		{
			get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ais1.log"); }
		}

		public void Debug(string message)
		{
			Write("DEBUG", message);
		}

		public void Info(string message)
		{
			Write("INFO", message);
		}

		public void Error(string message)
		{
			Write("ERROR", message);
		}

		public void Error(Exception exception)
		{
			Write("ERROR", Convert.ToString(exception));
		}

		private void Write(string level, string message)
		{
			string line = string.Format("{0:yyyy/MM/dd HH:mm:ss} {1} {2} {3}{4}",
				DateTime.Now, level, _source, message, Environment.NewLine);
			lock (fileLock)
			{
				File.AppendAllText(LogFile, line);
			}
		}
	}
}
