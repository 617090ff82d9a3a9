namespace SHARP.Advance.Win.Common
{
	/// <summary>The main window, as the screens it opens see it.</summary>
	public interface IFormParent
	{
		/// <summary>Shows the current site's name.</summary>
		void SetSiteName(string siteName);

		/// <summary>Releases the preview of the site, if one is shown.</summary>
		void ReleasePreview();
	}
}
