/*
 * Reads site records from DT_SERVER: the full list of sites for display, and the folder name of
 * one site. Both queries go through the AdvanceDataAcccessUtil built in the constructor.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Collections;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>DtServer data access</summary>
	class DtSiteSaveDataAccess
	{
		/// <summary>Search data object</summary>
		AdvanceDataAcccessUtil adau = null;
		
		/// <summary>Constructor</summary>
		public DtSiteSaveDataAccess()
		{
			adau = new AdvanceDataAcccessUtil();
		}

		/// <summary>Select site list</summary>
		/// <returns>Site list ArrayList object</returns>
		public ArrayList GetSiteList()
		{
			string sql = string.Empty;

			sql += "select SITE_ID, SITE_NAME ";
			sql += " from DT_SERVER";
			// Ordering by SITE_ID fixes the order in which the list box later shows the sites.
			sql += " order by SITE_ID";

			try
			{
				DataSet ds = adau.Search(new OleDbCommand(sql));
				DataTable dt = ds.Tables[0];

				ArrayList list = new ArrayList();
				// Both branches return the same list, so an empty table yields an empty ArrayList
				// rather than null. Each row becomes a SelectedSiteData, with SiteId parsed from
				// text and SiteSaveName taken from SITE_NAME.
				if (dt.Rows.Count > 0)
				{
					for (int i = 0; i < dt.Rows.Count; i++)
					{
						SelectedSiteData data = new SelectedSiteData();
						data.SiteId = Int32.Parse(Convert.ToString(dt.Rows[i]["SITE_ID"]));
						data.SiteSaveName = Convert.ToString(dt.Rows[i]["SITE_NAME"]);
						list.Add(data);
					}
					return list;
				}
				else
				{
					return list;
				}
			}
			catch (Exception e)
			{
				throw new AdvanceException(e.ToString());
			}
		}
		
		/// <summary>Selected site folder by site_ID</summary>
		/// <param name="siteId">site_ID</param>
		/// <returns>folder name</returns>
		public string GetSiteFolderName(int siteId)
		{
			string sql = string.Empty;
			sql += "select FOLDER_NAME ";
			sql += " from DT_SERVER ";
			sql += " where SITE_ID = ?";

			OleDbCommand cmd = new OleDbCommand(sql);
			cmd.Parameters.Add(new OleDbParameter("SITE_ID", siteId));
			DataSet ds = adau.Search(cmd);
			// Only a null DataSet raises the AdvanceException below; a DBNull FOLDER_NAME goes
			// through AdvanceUtil.ConvString.
			if (ds != null)
			{
				return AdvanceUtil.ConvString(ds.Tables[0].Rows[0]["FOLDER_NAME"]);
			}
			throw new AdvanceException("database missing. : DtSiteSaveDataAccess.GetSiteFolderName(int)");
		}
	}
}
