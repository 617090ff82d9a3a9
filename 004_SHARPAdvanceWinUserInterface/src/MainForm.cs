using System;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// The main window: an MDI container that opens site selection when shown, and from its menu
	/// the screens that work on the current site.
	/// </summary>
	public class MainForm : Form, IFormParent
	{
		public const string TITLE = "ais1";

		public MainForm()
		{
			MenuStrip menu = new MenuStrip();
			ToolStripMenuItem site = new ToolStripMenuItem("サイト");
			site.DropDownItems.Add("サイトの選択", null, delegate { OpenSiteSelection(); });
			site.DropDownItems.Add("サイトのサーバ設定", null, delegate { OpenSiteSettings(); });
			menu.Items.Add(site);
			Controls.Add(menu);
			MainMenuStrip = menu;
			IsMdiContainer = true;
			Text = TITLE;
			Width = 800;
			Height = 600;
			Shown += delegate { OpenSiteSelection(); };
		}

		/// <summary>Opens site selection; a new site goes on to its settings.</summary>
		public void OpenSiteSelection()
		{
			using (P0001 p = new P0001())
			{
				if (p.ShowDialog(this) == DialogResult.OK && AdvanceProperties.EditMode == "A"
					&& new DtSiteSaveDataAccess().GetSiteFolderName(AdvanceUtil.ConvInt(AdvanceProperties.SiteId)) == string.Empty)
				{
					OpenSiteSettings();
				}
			}
		}

		/// <summary>Opens the site server settings of the current site inside the main window.</summary>
		public S0603 OpenSiteSettings()
		{
			if (AdvanceProperties.SiteId == string.Empty)
				return null;
			S0603 settings = new S0603();
			settings.MdiParent = this;
			settings.Show();
			return settings;
		}

		public void SetSiteName(string siteName)
		{
			Text = TITLE + " - " + siteName;
		}

		/// <summary>The main window shows no preview, so there is nothing to release.</summary>
		public void ReleasePreview()
		{
		}
	}
}
