/*
 * Reads one DT_MODE_SELECT row for a given site into a ModeSelectInfoData holder. The access
 * object creates its AdvanceDataAcccessUtil once in the constructor and reuses it for each query.
 * GetModeSelectInfo binds the site as a positional OleDb parameter, copies three columns into the
 * holder, and wraps any failure in an AdvanceException.
 */
using System;
using System.Data;
using System.Data.OleDb;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>DtModeSelect data access</summary>
	class DtModeSelectDataAccess
	{
		/// <summary>Search data object</summary>
		AdvanceDataAcccessUtil adau = null;

		/// <summary>Constructor</summary>
		public DtModeSelectDataAccess()
		{
			adau = new AdvanceDataAcccessUtil();
		}

		/// <summary>Select mode select informtion</summary>
		/// <param name="siteId">Site ID</param>
		/// <returns>Mode select info data</returns>
		public ModeSelectInfoData GetModeSelectInfo(int siteId)
		{
			string sql = string.Empty;

			sql += "select SITE_ID, START_MODE, NEXT_DISP_FLG";
			sql += " from DT_MODE_SELECT";
			sql += " where SITE_ID = ?";
			
			// Any error reaches the caller as an AdvanceException whose message is the full text
			// of the original exception. This includes a missing row at Rows[0], a SITE_ID that
			// int.Parse cannot read, or a DBNull flag that Convert.ToBoolean rejects.
			try
			{
				OleDbCommand cmd = new OleDbCommand(sql);
				cmd.Parameters.Add(new OleDbParameter("SITE_ID", siteId));
				DataSet ds = adau.Search(cmd);
				DataRow row = ds.Tables[0].Rows[0];

				ModeSelectInfoData data = new ModeSelectInfoData();
				data.SiteId = int.Parse(Convert.ToString(row["SITE_ID"]));
				data.StartMode = Convert.ToString(row["START_MODE"]);
				data.NextDispFlg = Convert.ToBoolean(row["NEXT_DISP_FLG"]);
				
				return data;
			}
			catch (Exception e)
			{
				throw new AdvanceException(e.ToString());
			}
		}	
	}
	
	/// <summary>DtModeSelectInfoデータテーブルクラス
	/// DtModeSelectData保持用</summary>
	class ModeSelectInfoData
	{
		/// <summary>Site ID</summary>
		private Int32 _siteId;

		/// <summary>Start mode</summary>
		private string _startMode;

		/// <summary>次画面表示フラグ</summary>
		private bool _nextDispFlg;

		/// <summary>Site ID</summary>
		public Int32 SiteId
		{
			get { return this._siteId; }
			set { this._siteId = value; }
		}

		/// <summary>Start mode</summary>
		public string StartMode
		{
			get { return this._startMode; }
			set { this._startMode = value; }
		}

		/// <summary>Next disp flag</summary>
		public bool NextDispFlg
		{
			get { return this._nextDispFlg; }
			set { this._nextDispFlg = value; }
		}

		/// <summary>Constructorc</summary>
		public ModeSelectInfoData()
		{
			// These are the defaults until GetModeSelectInfo fills the fields: site 0, an empty
			// start mode and the flag off.
			this._siteId = 0;
			this._startMode = string.Empty;
			this._nextDispFlg = false;
		}
	}

}
