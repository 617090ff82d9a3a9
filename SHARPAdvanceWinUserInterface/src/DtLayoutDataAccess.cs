/*
 * Looks up the layout pattern of the site held in AdvanceProperties.SiteId and returns it as a
 * string.
 */
using System;
using System.Data;
using System.Data.OleDb;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	class DtLayoutDataAccess
	{
		public static string GetLayoutPatternId()
		{
			string sql = "SELECT LAYOUT_PATTERN_ID FROM  DT_LAYOUT WHERE SITE_ID = ?" ;
			AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();
			OleDbCommand cmd = new OleDbCommand();
			cmd.CommandType = CommandType.Text;
			cmd.CommandText = sql ;
			cmd.Parameters.Add( new OleDbParameter( "SITE_ID", AdvanceUtil.ConvInt( AdvanceProperties.SiteId ) ) );
			// Reads the first column of the first row. With no matching row, Rows[0] throws.
			return System.Convert.ToString( dac.Search( cmd ).Tables[0].Rows[0][0] );
		}
	}
}
