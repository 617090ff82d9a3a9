using System;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	static class Program
	{
		/// <summary>The main program's start: ais1.exe in the system's sys folder.</summary>
		[STAThread]
		static void Main()
		{
			AdvanceProperties.AppPath = AppDomain.CurrentDomain.BaseDirectory;
			Application.EnableVisualStyles();
			Application.Run(new MainForm());
		}
	}
}
