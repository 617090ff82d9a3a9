/*
 * Item type bound to the site list box: SiteId serves as the value member and SiteSaveName as the
 * display text.
 */
namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>小List 項目用クラス</summary>
	class SelectedSiteData
	{
		/// <summary>ID</summary>
		private int _siteId;

		/// <summary>小List 名</summary>
		private string _siteSaveName;
		
		/// <summary>SiteId</summary>
		public int SiteId
		{
			get { return this._siteId; }
			set { this._siteId = value; }
		}
		
		/// <summary>小List 名</summary>
		public string SiteSaveName
		{
			get { return this._siteSaveName; }
			set { this._siteSaveName = value; }
		}

		/// <summary>Constructor</summary>
		public SelectedSiteData()
		{
			// These are defaults of 0 and empty until GetSiteList fills them.
			this._siteId = 0;
			this._siteSaveName = string.Empty;
		}
	}

}
