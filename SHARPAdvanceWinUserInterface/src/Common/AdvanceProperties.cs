namespace SHARP.Advance.Win.Common
{
	/// <summary>State shared by the screens: the current site and the edit mode.</summary>
	public static class AdvanceProperties
	{
		/// <summary>The current site's SITE_ID as text; empty when no site is selected.</summary>
		public static string SiteId { get; set; } = string.Empty;

		/// <summary>"A", "N", or empty.</summary>
		public static string EditMode { get; set; } = string.Empty;

		public static string SiteSelectMode { get; set; } = string.Empty;
		public static string SiteSaveName { get; set; } = string.Empty;
		public static string SiteFolderName { get; set; } = string.Empty;
		public static string PatternId { get; set; } = string.Empty;
		public static bool IsPasswordSettingMode { get; set; }

		/// <summary>"0" after the mode selection dialog has been answered.</summary>
		public static string ModeSelectMode { get; set; } = string.Empty;

		/// <summary>The program folder, which lies in the system's "sys" folder.</summary>
		public static string AppPath { get; set; } = string.Empty;

		/// <summary>True while the open sub screen holds unsaved edits.</summary>
		public static bool IsEditedSubForm { get; set; }
	}
}
