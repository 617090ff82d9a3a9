/*
 * Deletes a site's rows table by table and looks up its folder name in DT_SERVER. DeleteSiteData
 * runs in the caller's AdvanceDataAcccessUtil, while GetDeleteFolder opens its own.
 */
using System;
using System.Data.OleDb;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	public class SiteDeleteDataAccess
	{
		/// <summary>DataBaseテーブル삭제real class</summary>
		/// <param name="deleteTables">deleteテーブル</param>
		/// <param name="siteId">SiteId</param>
		/// <param name="dac">traction</param>
		public void DeleteSiteData( string[] deleteTables, int siteId, AdvanceDataAcccessUtil dac )
		{
			//Create delete factor
			string sql = string.Empty;
			OleDbCommand cmd = new OleDbCommand();

			for (int i = 0; i < deleteTables.Length; i++)
			{
				// Table names are joined into the SQL text while the site ID stays a bound
				// parameter; an empty array runs no statement.
				sql = "DELETE FROM " + deleteTables[i] + " WHERE SITE_ID = ?";

				cmd = new OleDbCommand(sql);
				cmd.Parameters.Add(new OleDbParameter("SITE_ID", siteId));
				
				//Delete query exec
				dac.Update(cmd);
				
			}
		}


		/// <summary>삭제대상 폴더Datum得</summary>
		/// <param name="siteId">SiteId</param>
		/// <returns>삭제대상기호</returns>
		public string GetDeleteFolder(int siteId)
		{
			string sql = "SELECT FOLDER_NAME FROM  DT_SERVER WHERE SITE_ID = ?";

			//SELECT実行
			AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();

			OleDbCommand cmd = new OleDbCommand( sql );
			cmd.Parameters.Add(new OleDbParameter("SITE_ID", siteId));
			
			// With no matching row, Rows[0] throws; a DBNull value becomes an empty string.
			return System.Convert.ToString(dac.Search( cmd ).Tables[0].Rows[0][0]);
		}
	}

}
